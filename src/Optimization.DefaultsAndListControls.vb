' Builds default optimizer control tables and a default cost report layout, fills list and combo
' controls with project pipe size ranges, pump lists, control valve lists and linkable pipes,
' pumps and control valves, restores a few optimization results from an archive string, and
' formats the best objective for display. The routines read and write module-level state that the
' rest of the optimization module also uses, such as CostSettings, OptimizationData, OutputData
' and the best feasible objective values. SetUserCostUnits reads a cost report order of the same
' shape that SetCostReportDefault builds, and GetBestObjective scales by the units
' SetUserCostUnits stores. When EXE_Mode is set, most routines send runtime errors to a label that
' just ends the routine, so whatever was written before the error stays. Option Compare Text makes
' the plain string comparisons here ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#If EXE_VSTA Then
#Else
Imports DevExpress.XtraCharts
#End If

Partial Module Optimization

    ' ===============================================================================
    '  Optimization module
    '
    '  Created     3/5/96
    '
    '  Version     1.2
    '
    ' ===============================================================================


    Public Sub LoadOptControlDefaults(ByRef LocalUDT As OptimizationInfo, _
                             Optional ByRef MethodDataOnly As Boolean = False, _
                             Optional ByRef DOTDefaults As Boolean = False, _
                             Optional ByRef IsGSC As Boolean = False)

        ' Loads general optimization and method data defaults
        ' This is the basic definition of the input NumDOTCtrlData and DOTCtrlData

        ' Method values
        '   GA
        '     ctrl_GA_INITIAL_POP_SIZE = 1
        '     ctrl_GA_NUM_GENERATIONS = 2
        '     ctrl_GA_RANDOM_NUM_SEED = 3
        '     ctrl_GA_CONSEC_UNIMP = 1
        '     ctrl_GA_DIS_ABOVE_ITEM = 2
        '     ctrl_GA_CROSSOVER_RATE = 3
        '     ctrl_GA_VIOLATED_CONSTRAINT_ERROR = 2
        '     ctrl_GA_MUTATION_RATE = 4
        '     ctrl_GA_PENALTY_FACTOR = 5
        '     ctrl_GA_BONUS_FACTOR = 6
        '     ctrl_GA_PRINT_DEBUG_FILE = 4

        ' Optimization Level
        ' 0 = none (none of sub-methods will be on)
        ' 1 = analyze using chosen method
        ' 2 = optimize using automatic pipe sizing
        ' 3 = optimize using discrete optimization
        '     i.e., others use control valve orifice or pump size lists

        ' Minimization or maximization
        ' MinMaxFlag = 0  = minimization
        ' MinMaxFlag = 1  = maximization

        ' Objective Function type
        ' Category: Type

        ' Dependent design
        ' Case:
        ' 0 = no dependency
        ' 1 = identical components in loops
        '       -- single control for all identical loop components
        ' 2 = identical pumps in loop (currently pump curve not involved)

        ' Reset all values in LocalUDT to be safe
        If EXE_Mode Then On Error GoTo ErrSkip

        ' Both ReDim statements below discard earlier contents, so any ParamVal not set in this
        ' routine (entries 22 and 23) keeps its type's default value. The arrays run 0..27 and
        ' 0..12, and only slots from 1 up are filled. Names, types and indices are set first, and
        ' most values are set in a later section.
        LocalUDT.NumDOTCtrlData = 27
        ReDim LocalUDT.DOTCtrlData(LocalUDT.NumDOTCtrlData)

        ' General Options
        ' ---------------

        With LocalUDT.DOTCtrlData(1)
            ' An entry is identified by the pair ParamType and ParamIndex, not by ParamIndex
            ' alone: index 3 appears here with type 0 and again in entry 7 with type 1.
            .ParamIndex = 3
            .ParamType = 0
            .ParamName = "Maximum Iterations"
        End With

        With LocalUDT.DOTCtrlData(2)
            .ParamIndex = 4
            .ParamType = 0
            .ParamName = "Consecutive Iterations for Convergence"
        End With

        With LocalUDT.DOTCtrlData(3)
            .ParamIndex = 8
            .ParamType = 0
            .ParamName = "Maximum Sub-Problem Iterations"
        End With

        With LocalUDT.DOTCtrlData(4)
            .ParamIndex = 9
            .ParamType = 0
            .ParamName = "Consecutive Sub-Problem Iterations for Convergence"
        End With

        ' Convergence
        ' -----------

        With LocalUDT.DOTCtrlData(5)
            ' ParamIndex restarts within each ParamType, so this entry shares index 1 with entry
            ' 13 (type 2) and entry 20 (type 0).
            .ParamIndex = 1
            .ParamType = 1
            .ParamName = "Active Constraint Tolerance"
        End With

        With LocalUDT.DOTCtrlData(6)
            .ParamIndex = 2
            .ParamType = 1
            .ParamName = "Violated Constraint Tolerance"
        End With

        With LocalUDT.DOTCtrlData(7)
            .ParamIndex = 3
            .ParamType = 1
            .ParamName = "Absolute Objective Convergence"
        End With

        With LocalUDT.DOTCtrlData(8)
            .ParamIndex = 4
            .ParamType = 1
            .ParamName = "Relative Objective Convergence"
        End With

        With LocalUDT.DOTCtrlData(9)
            .ParamIndex = 9
            .ParamType = 1
            .ParamName = "Relative Finite Difference Step Size"
        End With

        With LocalUDT.DOTCtrlData(10)
            .ParamIndex = 10
            .ParamType = 1
            .ParamName = "Absolute Finite Difference Step Size"
        End With

        With LocalUDT.DOTCtrlData(11)
            .ParamIndex = 14
            .ParamType = 1
            .ParamName = "Initial Penalty Multiplier"
        End With

        With LocalUDT.DOTCtrlData(12)
            .ParamIndex = 15
            .ParamType = 1
            .ParamName = "Penalty Parameter Multiplier"
        End With

        ' ParamType, not the heading above, decides the group: entries 13, 14, 18 and 19 are type
        ' 2 even though they sit under the Convergence and Display Control headings.
        With LocalUDT.DOTCtrlData(13)
            .ParamIndex = 1
            .ParamType = 2
            .ParamName = "Maximum Design Variables for Branch and Bound"
        End With

        With LocalUDT.DOTCtrlData(14)
            .ParamIndex = 7
            .ParamType = 2
            .ParamName = "Discretes Around Penalty Method Continuous"
        End With

        ' Display Control
        ' ---------------

        With LocalUDT.DOTCtrlData(15)
            .ParamIndex = 2
            .ParamType = 3
            .ParamName = "Additional Constraint Scale Factor"
        End With

        With LocalUDT.DOTCtrlData(16)
            .ParamIndex = 3
            .ParamType = 3
            .ParamName = "Additional Constraint Tolerance Scale Factor"
        End With

        With LocalUDT.DOTCtrlData(17)
            .ParamIndex = 4
            .ParamType = 3
            .ParamName = "Desired Objective Scaled Value"
        End With

        With LocalUDT.DOTCtrlData(18)
            .ParamIndex = 5
            .ParamType = 2
            .ParamName = "Print Formatted Debug File"
        End With

        With LocalUDT.DOTCtrlData(19)
            .ParamIndex = 6
            .ParamType = 2
            .ParamName = "Print Text Debug File"
        End With

        ' Method Specific
        ' ---------------

        With LocalUDT.DOTCtrlData(20)
            .ParamIndex = 1
            .ParamType = 0
            .ParamName = "Gradient Method"
        End With

        ' GSC specific

        With LocalUDT.DOTCtrlData(21)
            .ParamIndex = 8
            .ParamType = 3
            .ParamName = "Desired Design Variable Scaled Values"
        End With

        With LocalUDT.DOTCtrlData(22)
            .ParamIndex = 9
            .ParamType = 3
        End With

        With LocalUDT.DOTCtrlData(23)
            .ParamIndex = 10
            .ParamType = 3
        End With

        With LocalUDT.DOTCtrlData(24)
            .ParamIndex = 11
            .ParamType = 2
            .ParamName = "Weighting Factors for Goals"
        End With

        ' Slots 26 and 25 are filled out of order, but each is addressed by its array slot, so the
        ' block order has no effect. These three entries get their ParamVal here because the value
        ' section further down never touches them.
        With LocalUDT.DOTCtrlData(26)
            .ParamIndex = 12
            .ParamType = 2
            .ParamName = "Goal Seek Method"
            .ParamVal = 0 '1=use NW when possible
        End With

        With LocalUDT.DOTCtrlData(25)
            .ParamIndex = 13
            .ParamType = 2
            .ParamName = "Search Method"
            .ParamVal = 1 'redundant since Polak-Ribiere only method
        End With

        With LocalUDT.DOTCtrlData(27)
            .ParamIndex = 14
            .ParamType = 3
            .ParamName = "Beta Initial"
            .ParamVal = -1 '-1 results in automatic computation by DOT
        End With

        ' The GA table is rebuilt the same way, with ParamIndex again repeated across ParamType
        ' groups: index 3 is used with type 2 in entry 1, type 0 in entry 4 and type 1 in entry 7.
        LocalUDT.NumGACtrlData = 12
        ReDim LocalUDT.GACtrlData(LocalUDT.NumGACtrlData)

        ' GA optimizer values
        ' -------------------
        With LocalUDT.GACtrlData(1)
            .ParamIndex = 3
            .ParamType = 2
            .ParamName = "Automatic Population Multiplier"
        End With

        With LocalUDT.GACtrlData(2)
            .ParamIndex = 1
            .ParamType = 0
            .ParamName = "Initial Population Size"
        End With

        With LocalUDT.GACtrlData(3)
            .ParamIndex = 2
            .ParamType = 0
            .ParamName = "Number of Generations"
        End With

        With LocalUDT.GACtrlData(4)
            .ParamIndex = 3
            .ParamType = 0
            .ParamName = "Random Number Seed"
        End With

        With LocalUDT.GACtrlData(5)
            .ParamIndex = 1
            .ParamType = 2
            .ParamName = "Consecutive Unimproved Generations Convergence"
        End With

        With LocalUDT.GACtrlData(6)
            .ParamIndex = 2
            .ParamType = 2
            .ParamName = "Number of Discrete Sizes Above Continuous Optimum"
        End With

        With LocalUDT.GACtrlData(7)
            .ParamIndex = 3
            .ParamType = 1
            .ParamName = "Crossover Rate"
        End With

        ' Replace UserViolatedConstraint with GA values
        With LocalUDT.GACtrlData(8)
            .ParamIndex = 2
            .ParamType = 1
            .ParamName = "Violated Constraint Tolerance"
        End With

        With LocalUDT.GACtrlData(9)
            .ParamIndex = 4
            .ParamType = 1
            .ParamName = "Mutation Rate"
        End With

        With LocalUDT.GACtrlData(10)
            .ParamIndex = 5
            .ParamType = 1
            .ParamName = "Penalty Factor"
        End With

        With LocalUDT.GACtrlData(11)
            .ParamIndex = 6
            .ParamType = 1
            .ParamName = "Bonus Factor"
        End With

        ' Output
        With LocalUDT.GACtrlData(12)
            .ParamIndex = 4
            .ParamType = 2
            .ParamName = "Print Text Debug File"
        End With

        ' General control data
        ' --------------------
        LocalUDT.GeneralStrategy = 0 ' GeneralStrtg_Indirect
        ' GeneralStrategy and Method are reset on every call, even when MethodDataOnly is True,
        ' and both branches of the test assign 1.
        If IsAutomatedSizingUsedAny() Then LocalUDT.Method = 1 Else LocalUDT.Method = 1

        ' Don't reset any of these four if only leaving method data
        If Not MethodDataOnly Then
            ' MethodDataOnly protects only these problem-definition fields: level, min/max flag,
            ' objective category, cost type count, dependency case, cost setting type and common
            ' size grouping. Passing True keeps them but still rewrites every method parameter
            ' below.
            LocalUDT.OptimizeLevel = 0
            LocalUDT.MinMaxFlag = 0
            LocalUDT.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary
            LocalUDT.NumObjectiveCostTypes = 0
            LocalUDT.DependentDesignCase = 0 'DependentDesignCase_None
            LocalUDT.CostSettingType = costsettingtypeEnum.costsettingtypeInitialCost
            LocalUDT.CommonSizeGroupType = comsizegroupEnum.comsizegroupAllSame
        End If

        ' Method control data
        ' -------------------

        ' DOT
        LocalUDT.DOTCtrlData(1).ParamVal = 100
        LocalUDT.DOTCtrlData(2).ParamVal = 3
        LocalUDT.DOTCtrlData(3).ParamVal = 50
        LocalUDT.DOTCtrlData(4).ParamVal = 3
        ' Entry 5's active constraint tolerance is negative, while entry 6's violated tolerance is
        ' positive. These plain defaults may be overridden by the two optional blocks below.
        LocalUDT.DOTCtrlData(5).ParamVal = -0.03
        LocalUDT.DOTCtrlData(6).ParamVal = 0.003
        LocalUDT.DOTCtrlData(7).ParamVal = 0.0001
        LocalUDT.DOTCtrlData(8).ParamVal = 0.001
        LocalUDT.DOTCtrlData(9).ParamVal = 0.001
        LocalUDT.DOTCtrlData(10).ParamVal = 0.0001
        LocalUDT.DOTCtrlData(11).ParamVal = 0.01
        LocalUDT.DOTCtrlData(12).ParamVal = 5 ' 4.1 release change
        LocalUDT.DOTCtrlData(13).ParamVal = 10 ' 4.1 release change
        LocalUDT.DOTCtrlData(14).ParamVal = 1
        LocalUDT.DOTCtrlData(15).ParamVal = 1
        LocalUDT.DOTCtrlData(16).ParamVal = 1
        LocalUDT.DOTCtrlData(17).ParamVal = 1000 ' 4.1 release change
        LocalUDT.DOTCtrlData(18).ParamVal = 0
        LocalUDT.DOTCtrlData(19).ParamVal = 0
        LocalUDT.DOTCtrlData(20).ParamVal = 0
        LocalUDT.DOTCtrlData(21).ParamVal = 1
        LocalUDT.DOTCtrlData(24).ParamVal = 0 ' GOAL

        ' The two optional blocks run in sequence. When both flags are True, entry 7 first gets
        ' 0.0001 and then the GSC value 0.000001, so GSC wins. Entries 2, 4 and 11 keep the
        ' DOTDefaults values because IsGSC does not touch them.
        If DOTDefaults Then
            ' Defaults when DOT only performs function calls, not derivative analysis
            LocalUDT.DOTCtrlData(2).ParamVal = 2
            LocalUDT.DOTCtrlData(4).ParamVal = 2
            LocalUDT.DOTCtrlData(7).ParamVal = 0.0001
            LocalUDT.DOTCtrlData(11).ParamVal = 1
        End If

        If IsGSC Then
            ' Defaults when GSC is being used
            LocalUDT.DOTCtrlData(7).ParamVal = 0.000001
            LocalUDT.DOTCtrlData(8).ParamVal = 0.00001
            LocalUDT.DOTCtrlData(20).ParamVal = -1 'GradientOption_FiniteDiffer
        End If

        ' GA
        LocalUDT.GACtrlData(1).ParamVal = 3
        ' GA values do not depend on any of the optional flags and are always written.
        LocalUDT.GACtrlData(2).ParamVal = 100
        LocalUDT.GACtrlData(3).ParamVal = 100
        LocalUDT.GACtrlData(4).ParamVal = 123
        LocalUDT.GACtrlData(5).ParamVal = 10
        LocalUDT.GACtrlData(6).ParamVal = 2
        LocalUDT.GACtrlData(7).ParamVal = 0.95
        LocalUDT.GACtrlData(8).ParamVal = 0.003
        LocalUDT.GACtrlData(9).ParamVal = 0.1
        LocalUDT.GACtrlData(10).ParamVal = 1000000#
        LocalUDT.GACtrlData(11).ParamVal = 0.001
        LocalUDT.GACtrlData(12).ParamVal = 0

Done:
        Exit Sub

' Reached only through the EXE_Mode error route. It ends the sub with no message, so the tables
' may be only partly filled.
ErrSkip:

    End Sub

    ''' <summary>
    ''' Returns the module-level FunctionCalls counter as it stands and does not change it.
    ''' </summary>
    Public Function GetFunctionCalls() As Integer
        GetFunctionCalls = FunctionCalls
    End Function

    Public Sub InitializeDOT(Optional ByVal CurrentTimeStep As Integer = 0)

    End Sub

    ''' <summary>
    ''' Builds LocalUDT's default cost report for an objective category and cost type. A category of
    ''' -1 means take them from CostSettings. The routine marks which cost parameters are available,
    ''' picks those that have an application default slot, orders them by that slot with default
    ''' units, pushes display status back to the parameter table and then sets fixed display
    ''' options.
    ''' </summary>
    Public Sub SetCostReportDefault(ByRef LocalUDT As OutputStyle, ByRef OptimizationCategory As Integer, Optional ByRef OptimizationCostType As Integer = 0)

        Dim I As Integer, TempParamList( ) As Integer, TempParamUnitList( ) As String
        Dim NumTempParamsUsed As Integer
        Dim NewCategory As Integer
        Dim optCostType As optobjCostTypeEnum
        Dim CostReportOutputParamsLocal As COutputParam

        ' Adds params to cost report based on application defaults

        If EXE_Mode Then On Error GoTo ErrSkip

        ' With -1, the category is CostSettings.CostDataType together with its first cost type
        ' when that category is positive; otherwise category 10 and cost type 0 are used. Any
        ' other category is used as passed, together with OptimizationCostType.
        If OptimizationCategory = -1 Then

            ' Use total only category, total only type if no current cost data
            ' Setup default cost report
            If CostSettings.CostDataType > 0 Then
                NewCategory = CostSettings.CostDataType
                optCostType = CostSettings.CostType(1)
            Else
                NewCategory = 10
                optCostType = 0
            End If
        Else
            NewCategory = OptimizationCategory
            optCostType = CType(OptimizationCostType, optobjCostTypeEnum)
        End If

        ' Now set parameter availibility for cost report based on new optimization category
        SetCostReportParamAvailibility(FORMMDI.costcalcMode, NewCategory, optCostType)

        ' Find all the single cost report output params allowed for given optimization category
        ReDim TempParamList(23)
        ' Availability has to be set before this scan, because the scan skips parameters whose
        ' DisplayStatus is negative. TempParamList is indexed by each parameter's AppDefault,
        ' which therefore acts as the report position and must stay within 1..23 for its slot to
        ' exist.
        ReDim TempParamUnitList(23)
        NumTempParamsUsed = 0
        For I = 1 To 23
            CostReportOutputParamsLocal = CostReportOutputParams(I)
            With CostReportOutputParamsLocal
                ' A parameter qualifies when it has a default slot, is not hidden, and belongs
                ' either to the chosen category or to group 0, which is accepted for every
                ' category.
                If .AppDefault > 0 And .DisplayStatus >= 0 And (.OutputGroup = NewCategory Or .OutputGroup = 0) Then
                    NumTempParamsUsed = NumTempParamsUsed + 1
                    TempParamList(.AppDefault) = I
                    If .UsesUnits Then
                        TempParamUnitList(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                    End If
                End If
            End With
        Next I

        ' Set the default collections for the cost report
        ReDim LocalUDT.DisplayOrderCostReport(NumTempParamsUsed)
        ' The second pass compacts the slot table into consecutive positions in slot order.
        ' Example: if parameter 5 has AppDefault 1, parameter 2 has AppDefault 3 and slot 2 is
        ' empty, the report holds ParamID 5 at position 1 and ParamID 2 at position 2.
        NumTempParamsUsed = 0
        For I = 1 To 23
            If TempParamList(I) > 0 Then
                NumTempParamsUsed = NumTempParamsUsed + 1
                With LocalUDT.DisplayOrderCostReport(NumTempParamsUsed)
                    .ParamID = TempParamList(I)
                    ' Units were filled in the scan only for parameters that use units; for the
                    ' others this slot was left unset.
                    .OutputDisplayUnits = TempParamUnitList(I)
                    .GridColumn = 0
                End With
            End If
        Next I
        LocalUDT.NumCostReportParamsUsed = NumTempParamsUsed

        ' Set parameter status based on default cost report
        OUTPUT.SetOutputParamDisplayStatus(CostReportOutputParams, 23, LocalUDT.DisplayOrderCostReport, LocalUDT.NumCostReportParamsUsed)

        'Optimization Options default
        ' 1=Display if available else show nothing if no optimization data; 2=Only show if optimization data and then disp, 0=Display if available else default no-op flag behavior
        If IsAutomatedSizingUsedAny() Then
            ' ShowOptOnly is 0 in both branches. Only HighlightOpt differs, and it is turned on
            ' when automated sizing is used anywhere.
            LocalUDT.ShowOptOnly = 0
            LocalUDT.HighlightOpt = True
        Else
            LocalUDT.ShowOptOnly = 0
            LocalUDT.HighlightOpt = 0
        End If

        ' These report options are reset on every call, whatever the category.
        LocalUDT.DontShowZeroCost = -1
        LocalUDT.GroupPipeCosts = 0
        LocalUDT.ShowSubTotalsOnly = 0
        LocalUDT.UnitStyle = 0 ' No grouped decimals
        LocalUDT.SubtotalNumDecimal = 0
        LocalUDT.ItemsNumDecimal = 0

Done:

        Exit Sub
ErrSkip:

    End Sub

    Private Sub SetupDesignVariables()

    End Sub

    ''' <summary>
    ''' Adds every project pipe size range name and tags each item with its 1-based PipeSizeRange
    ''' index, so a selection maps straight back to the array. Items are added between BindStart and
    ''' BindEnd, and the selection is cleared afterwards. With no ranges the list ends up empty.
    ''' </summary>
    Public Sub LoadPipeSizeRangeList(ByRef SourceControl As AFTListBox)
        Dim I As Integer

        SourceControl.BindStart()
        For I = 1 To NumberOfProjectPipeSizeRanges
            SourceControl.AFTListAdd(PipeSizeRange(I).Name, I)
        Next I
        SourceControl.BindEnd()
        SourceControl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Same pattern as the pipe size range list: each pump list name is tagged with its PumpLists
    ''' index, and no item is left selected.
    ''' </summary>
    Public Sub LoadPumpList(ByRef SourceControl As AFTListBox)
        Dim I As Integer

        SourceControl.BindStart()
        For I = 1 To NumberOfProjectPumpLists
            SourceControl.AFTListAdd(PumpLists(I).ListName, I)
        Next I
        SourceControl.BindEnd()
        SourceControl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Same pattern for control valve lists: each item is tagged with its CVLists index, and no
    ''' item is left selected.
    ''' </summary>
    Public Sub LoadCVList(ByRef SourceControl As AFTListBox)
        Dim I As Integer

        SourceControl.BindStart()
        For I = 1 To NumberOfProjectCVLists
            SourceControl.AFTListAdd(CVLists(I).ListName, I)
        Next I
        SourceControl.BindEnd()
        SourceControl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Lists each pipe whose LinkData is -1 in ascending pipe number order, using the pipe number
    ''' as the item's tag. Numbers are gathered into a scratch array, trimmed to the count and
    ''' sorted. Each number is then mapped back to its array position through PipeIndexFromTag to
    ''' get the display text.
    ''' </summary>
    Public Sub LoadPipeLinkList(ByRef SourceControl As AFTComboBox)
        Dim ElementIndex As Integer
        Dim ElementCount As Integer
        Dim I As Integer
        Dim TempIDList() As Integer

        ' Initialize local data
        ElementCount = 0

        ' Initialize list
        If EXE_Mode Then On Error GoTo ErrSkip

        ' When MaxPipeIndex is 0 the scratch array is never allocated. ElementCount then stays 0,
        ' so neither the sort nor the add loop touches the array.
        If MaxPipeIndex > 0 Then

            ReDim TempIDList(MaxPipeIndex)

            ' Setup sorted list
            For ElementIndex = 1 To MaxPipeIndex
                If PipeObj(ElementIndex).LinkData = -1 Then
                    ElementCount = ElementCount + 1
                    TempIDList(ElementCount) = PipeObj(ElementIndex).Number
                End If
            Next ElementIndex

        End If

        If ElementCount > 0 Then

            ' Trimming the array and passing the count keeps the unused tail out of the sort.
            ' Example: pipes numbered 12, 3 and 7 with LinkData -1 are added as 3, 7, 12.
            ReDim Preserve TempIDList(ElementCount)
            Sort_Integer_Array(TempIDList, ElementCount)

        End If

        ' Load the list into the combo box
        SourceControl.BindStart()

        ' Add the tags here:
        SourceControl.BindEnd()

        For I = 1 To ElementCount

            ' TempIDList holds pipe numbers, not array positions, so each one is converted back
            ' before PipeObj is read.
            ElementIndex = PipeIndexFromTag(TempIDList(I))

            SourceControl.AFTListAdd(PipeObj(ElementIndex).NumberAndName(False, 3, False), TempIDList(I))

        Next I

Done:

        Exit Sub
ErrSkip:

    End Sub

    ''' <summary>
    ''' Follows the same procedure as the pipe link list, applied to pumps. It takes each JctPump
    ''' entry up to NumberOfComponentTypes(17) whose JPump.LinkData is -1 and sorts the entries by
    ''' junction number. The display text comes from JctObj at the position JctIndexFromTag returns
    ''' for each number.
    ''' </summary>
    Public Sub LoadPumpLinkList(ByRef SourceControl As AFTComboBox)
        Dim ElementIndex As Integer
        Dim ElementCount As Integer
        Dim I As Integer
        Dim TempIDList() As Integer

        ' Initialize local data
        ElementCount = 0

        ' Initialize list
        If EXE_Mode Then On Error GoTo ErrSkip

        If NumberOfComponentTypes(17) > 0 Then

            ReDim TempIDList(NumberOfComponentTypes(17))

            ' Setup sorted list
            For ElementIndex = 1 To NumberOfComponentTypes(17)
                If JctPump(ElementIndex).JPump.LinkData = -1 Then
                    ElementCount = ElementCount + 1
                    TempIDList(ElementCount) = JctPump(ElementIndex).Number
                End If
            Next ElementIndex

        End If

        If ElementCount > 0 Then

            ReDim Preserve TempIDList(ElementCount)
            Sort_Integer_Array(TempIDList, ElementCount)

        End If

        ' Load the list into the combo box
        SourceControl.BindStart()

        ' Add the tags here:
        SourceControl.BindEnd()

        For I = 1 To ElementCount

            ' The stored value is a junction number, so it is converted to a JctObj position
            ' before the name is read. The tag passed on remains the number.
            ElementIndex = JctIndexFromTag(TempIDList(I))

            SourceControl.AFTListAdd(JctObj(ElementIndex).NumberAndName(False, 1, False), TempIDList(I))

        Next I

Done:

        Exit Sub
ErrSkip:

    End Sub

    ''' <summary>
    ''' Same procedure for control valves: each JctControlValve entry up to
    ''' NumberOfComponentTypes(9) whose LinkData is -1, sorted by junction number and tagged with
    ''' that number.
    ''' </summary>
    Public Sub LoadCVLinkList(ByRef SourceControl As AFTComboBox)
        Dim ElementIndex As Integer
        Dim ElementCount As Integer
        Dim I As Integer, J As Integer
        Dim TempIDList() As Integer

        ' Initialize local data
        ElementCount = 0

        ' Initialize list
        If EXE_Mode Then On Error GoTo ErrSkip

        If NumberOfComponentTypes(9) > 0 Then

            ReDim TempIDList(NumberOfComponentTypes(9))

            ' Setup sorted list
            For ElementIndex = 1 To NumberOfComponentTypes(9)
                If JctControlValve(ElementIndex).JControlValve.LinkData = -1 Then
                    ElementCount = ElementCount + 1
                    TempIDList(ElementCount) = JctControlValve(ElementIndex).Number
                End If
            Next ElementIndex

        End If

        If ElementCount > 0 Then

            ReDim Preserve TempIDList(ElementCount)
            Sort_Integer_Array(TempIDList, ElementCount)

        End If

        ' Load the list into the combo box
        SourceControl.BindStart()

        ' Add the tags here:
        SourceControl.BindEnd()

        For I = 1 To ElementCount

            ElementIndex = JctIndexFromTag(TempIDList(I))

            SourceControl.AFTListAdd(JctObj(ElementIndex).NumberAndName(False, 1, False), TempIDList(I))

        Next I

Done:

        Exit Sub
ErrSkip:

    End Sub

    ''' <summary>
    ''' With Option Compare Text, names are matched without regard to case. The scan runs from the
    ''' last range down, so if two ranges share a name the higher index is returned. An empty range
    ''' list or no match gives 0.
    ''' </summary>
    Public Function GetPipeSizeRangeNumber(ByRef PipeSizeRangeName As String) As Integer
        Dim ThePipeSizeRange As Integer

        ' Locates the index in PipeSizeRange for the string passed to it
        ' This is done in case new lists are added to the list and the order changes for
        ' the displayed versus index
        ' Returns 0 if no match in list remains

        ' Scan collection for matching tag
        For ThePipeSizeRange = NumberOfProjectPipeSizeRanges To 1 Step -1

            If PipeSizeRangeName = PipeSizeRange(ThePipeSizeRange).Name Then

                ' Found matching index, set data and exit
                GetPipeSizeRangeNumber = ThePipeSizeRange
                Exit Function

            End If

        Next ThePipeSizeRange

        ' If this point reached then no match, setup dummy selection
        GetPipeSizeRangeNumber = 0

    End Function

    ''' <summary>
    ''' Sets CostSettings.UserCostUnits. It takes the display units of the first cost report column
    ''' whose parameter uses units and checks them against the unit family required by the current
    ''' cost category and type. When those units are missing or rejected, it falls back to the
    ''' preferred units for that family.
    ''' </summary>
    Public Sub SetUserCostReportUnits()

        Dim I As Integer, TempUnit As String

        If EXE_Mode Then On Error GoTo ErrSkip

        TempUnit = "None"

        ' The value starts as "None". If the report is empty or no column uses units, that value
        ' is what the checks below receive.
        For I = 1 To OutputData.NumCostReportParamsUsed
            If CostReportOutputParams(OutputData.DisplayOrderCostReport(I).ParamID).UsesUnits Then
                TempUnit = OutputData.DisplayOrderCostReport(I).OutputDisplayUnits
                Exit For
            End If
        Next I

        ' A rejected unit is replaced with "None" so the next block treats it like a missing one.
        ' Each family index checked here matches the PreferredUnits index used in the fallback;
        ' for example, both pipe weight cost types use 28 in both places.
        If UnitsExist(TempUnit) Then
            ' First see if in some way compatible
            Select Case CostSettings.CostDataType
                Case optobjCategoryEnum.optobjCatMonetary
                    If Not IsUnitsInFamily(20, TempUnit) Then
                        ' Not happy go to base view, but keep default units
                        TempUnit = "None"
                    End If
                Case optobjCategoryEnum.optobjCatEngineering
                    Select Case CostSettings.CostType(1)
                        Case optobjCostTypeEnum.optobjCostTypeFlowVolume '1
                            If Not IsUnitsInFamily(2, TempUnit) Then
                                ' Not happy go to base view
                                TempUnit = "None"
                            End If
                        Case optobjCostTypeEnum.optobjCostTypeInnerSurface '2
                            If Not IsUnitsInFamily(1, TempUnit) Then
                                ' Not happy go to base view
                                TempUnit = "None"
                            End If
                        Case optobjCostTypeEnum.optobjCostTypePipeWeight, optobjCostTypeEnum.optobjCostTypePipeFluidWeight '3,4
                            If Not IsUnitsInFamily(28, TempUnit) Then
                                ' Not happy go to base view
                                TempUnit = "None"
                            End If
                    End Select
            End Select
        End If

        ' For a category or cost type that neither Select lists, TempUnit passes through
        ' unchanged, whatever it holds.
        If Not UnitsExist(TempUnit) Then
            ' Use default then no use of custom for this grid column exists, so defined default dependent on available context context
            Select Case CostSettings.CostDataType
                Case optobjCategoryEnum.optobjCatMonetary
                    TempUnit = ParameterData.PreferredUnits(20)
                Case optobjCategoryEnum.optobjCatEngineering
                    Select Case CostSettings.CostType(1)
                        Case optobjCostTypeEnum.optobjCostTypeFlowVolume '1
                            TempUnit = ParameterData.PreferredUnits(2)
                        Case optobjCostTypeEnum.optobjCostTypeInnerSurface '2
                            TempUnit = ParameterData.PreferredUnits(1)
                        Case optobjCostTypeEnum.optobjCostTypePipeWeight, optobjCostTypeEnum.optobjCostTypePipeFluidWeight '3,4
                            TempUnit = ParameterData.PreferredUnits(28)
                    End Select
            End Select
        End If

        CostSettings.UserCostUnits = TempUnit

Done:
        Exit Sub

ErrSkip:

    End Sub

    ''' <summary>
    ''' Always returns False; the function has no inputs or branches.
    ''' </summary>
    Public Function ShowFullCostInfo() As Boolean

        ' Do not show full cost info
        ' Report options default show all info available
        ShowFullCostInfo = False

    End Function

    ''' <summary>
    ''' Restores six values from an archive string in a fixed order: design variable count,
    ''' constraint count, continuous objective, objective scale factor, initial feasibility flag and
    ''' initial objective value. Every reader gets the same CharacterPos variable, so the order and
    ''' types here must match the order in which the string was written.
    ''' </summary>
    Public Sub UnarchiveGeneralOptInfo(ByRef ArchiveString As String)
        Dim Code As Integer
        Dim CharacterPos As Integer
        Dim TempSingle As Single
        Dim TempDouble As Double
        Dim TempInteger As Integer
        Dim TempBoolean As Boolean

        If EXE_Mode Then On Error GoTo ErrSkip

        ' Prepare for read loop
        CharacterPos = 1

        ' Unarchive save data from temp string

        ' Read Integer data
        Call GetIntegerData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempInteger, Code)
        NumDesignVariables = TempInteger
        Call GetIntegerData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempInteger, Code)
        NumConstraints = TempInteger
        Call GetDoubleData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempDouble, Code)
        ContinuousObjective = TempDouble
        Call GetSingleData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempSingle, Code)
        OptimizationData.ObjScaleFactor = TempSingle
        Call GetBooleanData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempBoolean, Code)
        InitialObjectiveFeasible = TempBoolean
        Call GetDoubleData(ArchiveString, CharacterPos, sepTypeEnum.sepTypeOld, TempDouble, Code)
        InitialObjectiveValue = TempDouble

Done:
        Exit Sub

ErrSkip:

    End Sub

    Public Sub UpdateConstraintValues()

    End Sub

    Public Sub UpdateObjectiveFunction(ByRef SetObjectiveScale As Boolean)

    End Sub

    Public Sub UpdateDesignVariables()

    End Sub

    ''' <summary>
    ''' Formats the best feasible objective in the user's cost units. ObjType 1 selects the
    ''' continuous value and any other value selects the discrete one. A value at or below the
    ''' threshold from GetSpecialOutputFlags(3, False) returns an empty string.
    ''' </summary>
    Public Function GetBestObjective(Optional ByRef ObjType As Integer = 2) As String
        Dim TempString As String
        Dim ValueOut As Double
        Dim SigFig As Integer      'Significant figures
        Dim Scale As Single

        ' With GSC access in use, the value is shown unscaled. Otherwise Scale is a conversion
        ' factor: monetary objectives convert from US dollars to UserCostUnits, and engineering
        ' objectives convert 1.0 of the first objective cost type, which gives a per-unit factor.
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            Scale = 1.0
        Else
            Select Case OptimizationData.ObjectiveCategory
                Case optobjCategoryEnum.optobjCatMonetary
                    Scale = Convert_From_USDollars(CostSettings.UserCostUnits)
                Case optobjCategoryEnum.optobjCatEngineering
                    Scale = ConvertEngCostValue(OptimizationData.ObjectiveCostType(1), 1.0, CostSettings.UserCostUnits)
            End Select
        End If

        If ObjType = 1 Then
            ValueOut = BestFeasibleContinuousObjective
        Else
            ValueOut = BestFeasibleDiscreteObjective
        End If
        If ValueOut <= GetSpecialOutputFlags(3, False) Then
            GetBestObjective = ""
        ElseIf ValueOut > 0 Then
            ' Objective function is positive
            ValueOut = ValueOut * Scale
            ' SigFig approximates log10(value) + 1, since 2.302585 is ln 10, and the assignment
            ' rounds it to an Integer. For example, 5000 gives 4.7, rounded to 5, so Standard is
            ' used; 50 gives 2.7 → 3, so two decimals are used; 0.5 gives 0.7 → 1, so the last
            ' branch formats with 1 + 3 = 4 decimals as "0.5000"; 0.0001 gives -3, so Scientific
            ' is used.
            SigFig = Math.Log(ValueOut) / 2.302585 + 1
            If SigFig > 3 Then
                ' Round to an integer
                TempString = VB6.Format(ValueOut, "Standard")
            ElseIf SigFig > 1 Then
                ' Use 2-decimal places
                TempString = VB6.Format(ValueOut, "0.00")
            ElseIf SigFig < -2 Then
                ' Exponential representation
                TempString = VB6.Format(ValueOut, "Scientific")
            Else
                ' Use SigFig+2 decimal places
                TempString = VB6.Format(ValueOut, "0." & New String("0"c, SigFig + 3))
            End If
            GetBestObjective = TempString
        Else
            ' Negative or zero
            ValueOut = ValueOut * Scale
            ' Values between the threshold and zero, including zero, are scaled and use the
            ' Standard format without the significant-figure logic.
            GetBestObjective = VB6.Format(ValueOut, "Standard")
        End If

    End Function


End Module
