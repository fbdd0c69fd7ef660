' Handles the goal-seek and optimization control data for a scenario. It parses control lines from
' the read module, whose data is loaded for either the framework or one scenario. It reads and
' writes archived variable, goal, pipe and junction lines, builds display text, copies parent cost
' settings and converts stored scenario junction lines. The archive readers and writers share one
' file layout: a "Name= count" line, then every item of set 1, then every item of set 2, and so
' on. Both loops depend on mvarNumArchiveSets being correct before they are called. Option Compare
' Text makes the plain string comparisons here, such as the "DELETED" prefix test,
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class CScenario

#Region "Member variable and FastProps UDT declaration section"

    '                                       'each user-selected scenario junction
    '                                                 'this is the first time being processed for this
    '                                                 'scenario, <> 0 scenario jct done
    '                                                 'are displayed on 3 menus: Energy, Optimization
    '                                                 'Control, and Analysis (Sizing Control after reading
    '                                                 'old file versions
    '                                            'name  (older files)
    '                                       'when file is read.  It gets cleared after the data
    '                                       'has been scanned..
    '                                       'costing settings for newer files)
    '                                       'newer versions of the program)

#End Region

    ''' <summary>
    ''' Fills LocalOptCtrlUDT, LocalGSCVariables and LocalGSCGoals from labelled input lines. The
    ''' caller must already have set DOTCtrlData(n).ParamType for every gradient entry that will be
    ''' read, because that type decides how each value is parsed.
    ''' </summary>
    Private Sub BuildGSCCtrl(ByRef ScenarioIndex As Integer, ByRef LocalOptCtrlUDT As Optimization.OptimizationInfo, ByRef LocalGSCVariables As CDynArray, ByRef LocalGSCGoals As CDynArray, ByRef ErrLocation As String)
        Dim WordData As String
        Dim ErrNum, DataFound, slashLoc, GoalIndex As Integer
        Dim NumGSCVariables, ii, rII As Integer
        Dim LongNum As Integer
        Dim DblNum As Double
        Dim mysepchar As Integer = 0
        Dim foundError As Integer = 0
        Dim LabelName As String

        Dim NumScenarios As Integer
        ErrLocation = ""

        ' Every later GetInputLine call reads from the data this call loads, so it must run first.
        ' Index 0 takes the data from this object; any other index takes it from that scenario in
        ' the scenario manager.
        If ScenarioIndex = 0 Then
            'Set the local opt control to the framework/system level
            SendDataToReadMod(-3)

        Else
            'Set the local opt control to the scenario level
            COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-3)
        End If

        LabelName = "OptimizationLevel"
        READMOD.GetInputLine(LabelName, DataFound, WordData, ErrLocation)

        If (DataFound = 0 And foundError) Then
            Exit Sub
        End If
        ' When the label is absent, OptimizeLevel keeps whatever value it had on entry.
        If (DataFound > 0) Then
            LocalOptCtrlUDT.OptimizeLevel = CommonNumbers.CInteger(WordData, False)
        End If

        LabelName = "NumGradientInfo"
        READMOD.GetInputLine(LabelName, DataFound, WordData, ErrLocation)
        If (DataFound = 0 And foundError) Then
            Exit Sub
        End If
        ' Without a count line, the number of gradient entries falls back to NumDOTCtrlData.
        If (DataFound > 0) Then
            NumGSCVariables = CommonNumbers.CInteger(WordData, False)
        Else
            NumGSCVariables = LocalOptCtrlUDT.NumDOTCtrlData
        End If

        LabelName = "GradientInfo"
        READMOD.GetInputLine(LabelName, DataFound, WordData, ErrLocation)
        If (DataFound = 0 And foundError) Then
            Exit Sub
        End If
        ' DerivativeMethod is taken from gradient entry 20 only inside this block, so it changes
        ' only when a GradientInfo line was found and the count is above zero.
        If (DataFound > 0 And NumGSCVariables > 0) Then
            slashLoc = 1  'Starting point for reading data
            ErrLocation = "Gradient Information"
            ' slashLoc walks along the one GradientInfo line, with one value per entry in order.
            ' Types 0 and 2 are parsed as whole numbers and types 1 and 3 as doubles, and both are
            ' stored as Double. A type outside 0–3 reads nothing for its entry. A value that fails
            ' to parse leaves that entry's ParamVal unchanged.
            For rII = 1 To NumGSCVariables

                Select Case LocalOptCtrlUDT.DOTCtrlData(rII).ParamType

                    Case 0, 2
                        READMOD.GetLongData(WordData, slashLoc, mysepchar, LongNum, ErrNum)
                        If (ErrNum = 0) Then
                            LocalOptCtrlUDT.DOTCtrlData(rII).ParamVal = CDbl(LongNum)
                        End If

                    Case 1, 3
                        READMOD.GetDoubleData(WordData, slashLoc, mysepchar, DblNum, ErrNum)
                        If (ErrNum = 0) Then
                            LocalOptCtrlUDT.DOTCtrlData(rII).ParamVal = CDbl(DblNum)
                        End If

                End Select
            Next
            ' set Derivative Method

            LocalOptCtrlUDT.DerivativeMethod = CInt(LocalOptCtrlUDT.DOTCtrlData(20).ParamVal)

        End If

        ' Both lists are emptied before reading, so a file with no VariablesApplied or
        ' GoalsApplied line yields empty lists instead of keeping earlier indices.
        LocalGSCVariables.ClearAllElements()
        LocalGSCGoals.ClearAllElements()

        LabelName = "VariablesApplied"
        READMOD.GetInputLine(LabelName, DataFound, WordData, ErrLocation)

        If (DataFound = 0 And foundError) Then
            Exit Sub
        End If
        ' The line holds a count followed by that many indices. For example, a count of 3 followed
        ' by 4, 0 and 7 adds 4 and 7, because zero and negative indices are skipped.
        If (DataFound > 0) Then
            slashLoc = 1
            READMOD.GetLongData(WordData, slashLoc, mysepchar, NumScenarios, ErrNum)
            If (ErrNum = 0) Then
                For ii = 1 To NumScenarios
                    READMOD.GetLongData(WordData, slashLoc, mysepchar, GoalIndex, ErrNum)
                    ' A parse error ends the loop early, and any indices already added stay in the
                    ' list.
                    If (ErrNum <> 0) Then Exit For
                    If (GoalIndex > 0) Then
                        LocalGSCVariables.AddElement(GoalIndex, -1)
                    End If
                Next

            End If

        End If
        ' READ GSC Goals
        LabelName = "GoalsApplied"
        READMOD.GetInputLine(LabelName, DataFound, WordData, ErrLocation)

        If (DataFound = 0 And foundError) Then
            Exit Sub
        End If
        ' Same layout and skipping rules as VariablesApplied, but the indices go to the goals
        ' list.
        If (DataFound > 0) Then
            slashLoc = 1
            READMOD.GetLongData(WordData, slashLoc, mysepchar, NumScenarios, ErrNum)
            If (ErrNum = 0) Then
                For ii = 1 To NumScenarios
                    READMOD.GetLongData(WordData, slashLoc, mysepchar, GoalIndex, ErrNum)
                    If (ErrNum <> 0) Then Exit For
                    If (GoalIndex > 0) Then
                        LocalGSCGoals.AddElement(GoalIndex, -1)
                    End If
                Next

            End If

        End If


        If (Not foundError) Then
            ErrLocation = ""
        End If


    End Sub
    Public Sub WriteScenarioGSCControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)

    End Sub
    Public Sub ReadScenarioGSCControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef ErrLocation As String)

    End Sub

    ''' <summary>
    ''' Writes the count line and then one stored line per variable for each archive set. The order
    ''' matches ReadScenarioArchiveGSCVariableData, so the two must change together.
    ''' </summary>
    Public Sub WriteScenarioArchiveGSCVariableData(ByRef FileNum As Integer)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim ii, JJ As Integer


        ' The label text must match what the reader looks up. For example, 2 variables and 3 sets
        ' give one count line followed by 6 data lines.
        PrintLine(FileNum, "NumberOfArchiveVariables= " & ToSTR(mvarNumArchiveGSCVariables))
        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveGSCVariables
                PrintLine(FileNum, mvarGSCVariableArchiveData(JJ, ii))
            Next
        Next

    End Sub





    Public Sub WriteScenarioArchiveGSCGoalData(ByRef FileNum As Integer)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim ii, JJ As Integer
        PrintLine(FileNum, "NumberOfArchiveGoals= " & ToSTR(mvarNumArchiveGSCGoals))
        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveGSCGoals
                PrintLine(FileNum, mvarGSCGoalArchiveData(JJ, ii))
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 when the count line cannot be read and 0 otherwise. In EXE_Mode, other runtime
    ''' errors are skipped by On Error Resume Next rather than raised.
    ''' </summary>
    Public Function ReadScenarioArchiveGSCVariableData(ByRef FileNum As Integer) As Integer
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If


        Dim ii, JJ As Integer, ErrNum As Integer = 0
        Dim TempStr As String

        ' The count read here replaces mvarNumArchiveGSCVariables, while the number of sets comes
        ' from mvarNumArchiveSets as already set.
        NEWReadNumberOfItems(FileNum, "NumberOfArchiveVariables", mvarNumArchiveGSCVariables, ErrNum, False)
        If (ErrNum <> 0) Then
            ReadScenarioArchiveGSCVariableData = -1
            Exit Function
        End If

        ' With a count of zero the array still gets a first bound of 1, and the loops below read
        ' no lines.
        If (mvarNumArchiveGSCVariables > 0) Then
            ReDim mvarGSCVariableArchiveData(mvarNumArchiveGSCVariables, mvarNumArchiveSets)
        Else
            ReDim mvarGSCVariableArchiveData(1, mvarNumArchiveSets)
        End If

        ' The set-major order mirrors WriteScenarioArchiveGSCVariableData. Each line is trimmed
        ' before it is stored.
        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveGSCVariables
                TempStr = (NewLineInput(FileNum))
                mvarGSCVariableArchiveData(JJ, ii) = Trim(TempStr)
            Next
        Next

        ReadScenarioArchiveGSCVariableData = 0

    End Function

    ''' <summary>
    ''' Goal counterpart of the variable reader, using the "NumberOfArchiveGoals" label, the same
    ''' -1/0 result and the same layout.
    ''' </summary>
    Public Function ReadScenarioArchiveGSCGoalData(ByRef FileNum As Integer) As Integer
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If


        Dim ii, JJ As Integer, ErrNum As Integer = 0
        Dim TempStr As String

        NEWReadNumberOfItems(FileNum, "NumberOfArchiveGoals", mvarNumArchiveGSCGoals, ErrNum, False)
        If (ErrNum <> 0) Then
            ReadScenarioArchiveGSCGoalData = -1 : Exit Function
        End If

        If (mvarNumArchiveGSCGoals > 0) Then
            ReDim mvarGSCGoalArchiveData(mvarNumArchiveGSCGoals, mvarNumArchiveSets)
        Else
            ReDim mvarGSCGoalArchiveData(1, mvarNumArchiveSets)
        End If

        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveGSCGoals
                TempStr = (NewLineInput(FileNum))
                mvarGSCGoalArchiveData(JJ, ii) = Trim(TempStr)
            Next
        Next

        ReadScenarioArchiveGSCGoalData = 0

    End Function


    ''' <summary>
    ''' Maps a text type (see the list below) to display text built from ScenarioOptCtrl or
    ''' ScenarioCostSettings.
    ''' </summary>
    Public Function GetScenarioOptDataText(ByRef textType As Integer) As String
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If

        Dim ii As Integer


        'textType:
        '1=Optimization Level -- Control Menu
        '2=Optimize Until # of objectives -- Control Menu
        '3=Objective Category; Cost or Metric - control Menu
        '4=Objective Cost Items list
        '5=Objective Category and objective cost items list - Scenario Menu - grid form
        '6=system Life = units -- Energy Cost Menu
        '7=cost units;itring rate;inflation rate for cost - Energy Cost Menu
        '8=zeroInitial Cost; unitsInitialCost; -- Energy Cost Menu

        If ScenarioOptCtrl.OptimizeLevel = 0 Then
            ' When the optimization level is 0, only the level text is real and every other type
            ' reports "N/A".
            Select Case textType
                Case 1 'optimization level text
                    GetScenarioOptDataText = GetOptimizationLevelText(ScenarioOptCtrl.OptimizeLevel)
                Case Else
                    GetScenarioOptDataText = "N/A"
            End Select

        Else
            ' Text types with no case here, such as 2, leave the return value unassigned, so the
            ' function returns Nothing.
            Select Case textType
                Case 1 'optimization level text
                    GetScenarioOptDataText = GetOptimizationLevelText(ScenarioOptCtrl.OptimizeLevel)
                Case 3
                    GetScenarioOptDataText = GetObjectiveCategoryName(ScenarioOptCtrl.ObjectiveCategory)
                Case 4
                    GetScenarioOptDataText = ""
                    ' Builds a comma-separated list. For example, two cost types named A and B
                    ' give "A, B", and zero types give "".
                    For ii = 1 To ScenarioOptCtrl.NumObjectiveCostTypes
                        If (ii > 1) Then GetScenarioOptDataText += ", "
                        GetScenarioOptDataText += GetObjectiveCostTypeName(ScenarioOptCtrl.ObjectiveCostType(ii), False)

                    Next

                Case 5
                    ' Same list, prefixed with the category name and " -- ", giving for example
                    ' "Category -- A, B".
                    GetScenarioOptDataText = GetObjectiveCategoryName(ScenarioOptCtrl.ObjectiveCategory) & " -- "

                    For ii = 1 To ScenarioOptCtrl.NumObjectiveCostTypes
                        If (ii > 1) Then GetScenarioOptDataText += ", "
                        GetScenarioOptDataText += GetObjectiveCostTypeName(ScenarioOptCtrl.ObjectiveCostType(ii), False)
                    Next

                Case 6
                    GetScenarioOptDataText = CStr(ScenarioCostSettings.SystemLife) & " " & ScenarioCostSettings.SystemLifeUnits

                Case 7
                    ' Interest and inflation share the single RatePerPeriod unit and are separated
                    ' by "; ".
                    GetScenarioOptDataText = ToSTR(ScenarioCostSettings.InterestRate) & " " & ScenarioCostSettings.RatePerPeriod
                    GetScenarioOptDataText += "; " & ToSTR(ScenarioCostSettings.InflationRate) & " " & ScenarioCostSettings.RatePerPeriod

                Case 8
                    GetScenarioOptDataText = ToSTR(ScenarioCostSettings.MaxInitialCost) & " " & ScenarioCostSettings.MaxInitialCostUnits

            End Select
        End If

    End Function

    ''' <summary>
    ''' Reads the archived cost pipe lines with the same layout and return codes as the GSC archive
    ''' readers. With a count of zero, the loops read nothing.
    ''' </summary>
    Public Function ReadScenarioArchiveCostPipeData(ByRef FileNum As Integer) As Integer
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If

        Dim ii, JJ As Integer, ErrNum As Integer = 0
        Dim TempStr As String

        NEWReadNumberOfItems(FileNum, "NumberOfArchiveCostPipes", mvarNumArchiveCostPipes, ErrNum, False)
        If (ErrNum <> 0) Then
            ReadScenarioArchiveCostPipeData = -1 : Exit Function
        End If

        ReDim mvarCostPipeArchiveData(mvarNumArchiveCostPipes, mvarNumArchiveSets)

        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveCostPipes
                TempStr = (NewLineInput(FileNum))
                mvarCostPipeArchiveData(JJ, ii) = Trim(TempStr)
            Next
        Next

        ReadScenarioArchiveCostPipeData = 0

    End Function

    ''' <summary>
    ''' Loads the optimization or sizing control section of a saved file into the name and line
    ''' arrays. For Mercury version 5 or Titan version 3 files, it then moves the cost setting lines
    ''' into the cost settings arrays.
    ''' </summary>
    Public Sub ReadScenarioOptControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If

        Dim addData, storeCostOptData As Boolean
        Dim ii, ctrlindex As Integer
        Dim LineName As String


        'Read Scenario Section -- Analysis control first
        ErrLocation = "Scenario Sizing Control"

        'Parent Section
        If ScenarioNum = 1 Then
            ' Mercury and Titan files use the OPTIMIZATION heading; other applications use SIZING.
            If OrigFileAppNum = appNumbers.appNumberMercury Or OrigFileAppNum = appNumbers.appNumberTitan Then
                LineName = "[OPTIMIZATION CONTROL]"
            Else
                LineName = "[SIZING CONTROL]"
            End If
            NEWLoadHeadingData(FileNum, LineName, mvarNumOptCtrlLines, False, False)

            ' Scenario 1 first tries the framework-wide heading. Only if that heading yields no
            ' lines does it try the per-scenario heading, built from the scenario number and Name.
            If mvarNumOptCtrlLines = 0 Then  'Didn't find it in the Framework for this scenario, try the old
                If OrigFileAppNum = appNumbers.appNumberMercury Or OrigFileAppNum = appNumbers.appNumberTitan Then
                    LineName = "[OPTIMIZATION CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
                Else
                    LineName = "[SIZING CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
                End If
                NEWLoadHeadingData(FileNum, LineName, mvarNumOptCtrlLines, False, False)
            End If
        Else
            If OrigFileAppNum = appNumbers.appNumberMercury Or OrigFileAppNum = appNumbers.appNumberTitan Then
                LineName = "[OPTIMIZATION CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
            Else
                LineName = "[SIZING CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
            End If
            NEWLoadHeadingData(FileNum, LineName, mvarNumOptCtrlLines, False, False)

        End If

        ' ReturnLinesStored copies out the lines that NEWLoadHeadingData just stored, so it must
        ' follow that call, after the arrays are sized to the line count.
        If mvarNumOptCtrlLines > 0 Then
            ReDim mvarOptCtrlDataName(mvarNumOptCtrlLines)
            ReDim mvarOptCtrlDataLine(mvarNumOptCtrlLines)

            ReturnLinesStored(mvarOptCtrlDataName, mvarOptCtrlDataLine)
        End If

        ' And binds tighter than Or, so this reads as (Mercury and version 5) or (Titan and
        ' version 3).
        If OrigFileAppNum = appNumbers.appNumberMercury And OrigFileVer = 5 Or OrigFileAppNum = appNumbers.appNumberTitan And OrigFileVer = 3 Then

            'Mercury3 file -- The optimization control data was split into cost data (stored
            'separately and optimization cotnrol data.  Here the two types are separated.
            'Costing data is removed in reverse order to simplify the removal for the OptCtrl
            mvarNumCostSettingsLines = 0

            If mvarNumOptCtrlLines > 0 Then
                ctrlindex = 0

                ' Names are compared after passing both sides through ToUpperAFT. The four
                ' objective lines are copied to cost settings under new names and also stay in the
                ' control data. The five lines in the last case are copied under their own names
                ' and then dropped from the control data.
                For ii = 1 To mvarNumOptCtrlLines
                    addData = False : storeCostOptData = False
                    Select Case ToUpperAFT(mvarOptCtrlDataName(ii))
                        Case ToUpperAFT("OptimizationLevel")
                            addData = True
                            storeCostOptData = True
                            LineName = "CostLevel"
                        Case ToUpperAFT("ObjectiveCategory")
                            addData = True
                            storeCostOptData = True
                            LineName = "CostDataType"
                        Case ToUpperAFT("NumberOfObjectiveCostTypes")
                            addData = True
                            storeCostOptData = True
                            LineName = "NumberOfCostTypes"
                        Case ToUpperAFT("ObjectiveCostTypes")
                            addData = True
                            storeCostOptData = True
                            LineName = "CostTypes"
                        ' Each of these lines increases ctrlindex, which is how many slots later
                        ' lines must move up to close the gap.
                        Case ToUpperAFT("SystemLife"), ToUpperAFT("WarnPipeSubCosts"), ToUpperAFT("InterestRate"), ToUpperAFT("InflationRate"), ToUpperAFT("MaxInitialCost") 'Save this value
                            addData = True
                            storeCostOptData = False
                            ctrlindex = ctrlindex + 1  'Use this to shift the remaining data
                            LineName = mvarOptCtrlDataName(ii)
                    End Select
                    If addData Then
                        mvarNumCostSettingsLines = mvarNumCostSettingsLines + 1
                        ReDim Preserve mvarCostSettingsDataName(mvarNumCostSettingsLines)
                        ReDim Preserve mvarCostSettingsDataLine(mvarNumCostSettingsLines)
                        mvarCostSettingsDataName(mvarNumCostSettingsLines) = LineName
                        mvarCostSettingsDataLine(mvarNumCostSettingsLines) = mvarOptCtrlDataLine(ii)
                    End If

                    'shift control data to remove the cost settings lines
                    If ctrlindex > 0 And (Not addData Or storeCostOptData) Then
                        ' For example, with OptimizationLevel, SystemLife, Foo, InterestRate and
                        ' Bar, Foo moves from 3 to 2 and Bar from 5 to 3. That leaves
                        ' OptimizationLevel, Foo and Bar, and the cost lines become CostLevel,
                        ' SystemLife and InterestRate.
                        mvarOptCtrlDataName(ii - ctrlindex) = mvarOptCtrlDataName(ii)
                        mvarOptCtrlDataLine(ii - ctrlindex) = mvarOptCtrlDataLine(ii)
                    End If
                Next ii

                'now remove the cost settings from the control because they are in the costing settings (CostSettings UDT)
                If ctrlindex > 0 Then
                    ' Cuts the arrays down to the kept lines. The trailing slots still hold stale
                    ' copies left by the shift.
                    mvarNumOptCtrlLines = mvarNumOptCtrlLines - ctrlindex
                    ReDim Preserve mvarOptCtrlDataName(mvarNumOptCtrlLines)
                    ReDim Preserve mvarOptCtrlDataLine(mvarNumOptCtrlLines)
                End If
            End If
        End If

        ErrLocation = ""

    End Sub
    ''' <summary>
    ''' Copies groups of fields from mvarParentCostSettings into Optimization.CostSettings.
    ''' CopyLevel 0 copies every group. Levels 1, 3, 4, 5, 6 and 8 each copy one group, and any
    ''' other value copies nothing.
    ''' </summary>
    Public Sub SetCostSettingsSameAsParent(ByRef CopyLevel As Integer)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If

        If CopyLevel = 1 Or CopyLevel = 0 Then
            Optimization.CostSettings.CostLevel = mvarParentCostSettings.CostLevel
        End If

        ' Copies NumCostTypes entries, so the destination CostType array must already hold at
        ' least that many.
        If CopyLevel = 3 Or CopyLevel = 0 Then
            Optimization.CostSettings.CostDataType = mvarParentCostSettings.CostDataType
            Optimization.CostSettings.NumCostTypes = mvarParentCostSettings.NumCostTypes
            Dim ii As Integer
            For ii = 1 To Optimization.CostSettings.NumCostTypes
                Optimization.CostSettings.CostType(ii) = mvarParentCostSettings.CostType(ii)
            Next
        End If

        If CopyLevel = 4 Or CopyLevel = 0 Then
            Optimization.CostSettings.SystemLife = mvarParentCostSettings.SystemLife
            Optimization.CostSettings.SystemLifeUnits = mvarParentCostSettings.SystemLifeUnits
        End If

        If CopyLevel = 5 Or CopyLevel = 0 Then
            Optimization.CostSettings.InterestRate = mvarParentCostSettings.InterestRate
            Optimization.CostSettings.InflationRate = mvarParentCostSettings.InflationRate
            Optimization.CostSettings.RatePerPeriod = mvarParentCostSettings.RatePerPeriod
        End If

        If CopyLevel = 6 Or CopyLevel = 0 Then
            Optimization.CostSettings.MaxInitialCost = mvarParentCostSettings.MaxInitialCost
            Optimization.CostSettings.MaxInitialCostUnits = mvarParentCostSettings.MaxInitialCostUnits
        End If

        If CopyLevel = 8 Or CopyLevel = 0 Then
            Optimization.CostSettings.EnergyCostSource = mvarParentCostSettings.EnergyCostSource
            Optimization.CostSettings.EnergyCostValue = mvarParentCostSettings.EnergyCostValue
            Optimization.CostSettings.EnergyCostUnits = mvarParentCostSettings.EnergyCostUnits
            Optimization.CostSettings.EnergyCostPerUnits = mvarParentCostSettings.EnergyCostPerUnits
        End If

        ' The pipe sub-cost warning flag has no level of its own and is copied only when CopyLevel
        ' is 0.
        If CopyLevel = 0 Then
            Optimization.CostSettings.WarnForNoPipeSubCosts = mvarParentCostSettings.WarnForNoPipeSubCosts
        End If

    End Sub

    ''' <summary>
    ''' Runs every stored scenario junction line through the scenario manager's conversion. Lines
    ''' matched to a parent junction are handled first; the rest are handled afterwards with no
    ''' junction name.
    ''' </summary>
    Public Sub ConvertJctsInScenario()
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim ii, JctNum, jj As Integer
        Dim jctName, JctDataLine As String
        Dim TypeNum As Integer
        Dim JctDataConverted As Boolean


        'Reset the scenario jct data done line
        For ii = 1 To NumScenarioJcts
            ' The done flags mark which lines the parent-junction pass has handled, so the second
            ' pass does not convert them twice.
            mvarScenarioJctDone(ii) = False
        Next

        ' Each parent junction's type number is used to find its scenario line. A result of 0 or
        ' less means this scenario has no line for that junction.
        For JctNum = 1 To COMPDATA.ScenarioMgr.NumParentJcts
            COMPDATA.ScenarioMgr.GetParentJctInfo(JctNum, TypeNum, jctName)
            jj = FindScenarioArrayIndex(1, TypeNum, 0)

            If jj > 0 Then 'Valid jct data found

                JctDataLine = mvarScenarioJctData(jj)

                ' Lines starting with DELETED only get the name conversion and are never re-parsed
                ' as junction data.
                If (Left(JctDataLine, 7) = "DELETED") Then
                    'Only process the name change
                    COMPDATA.ScenarioMgr.ConvertJctDataLine(jctName, JctDataLine, JctDataConverted)
                    If (JctDataConverted) Then
                        mvarScenarioJctData(jj) = JctDataLine
                    End If
                Else
                    COMPDATA.ScenarioMgr.ConvertJctDataLine(jctName, JctDataLine, JctDataConverted)

                    ' JctObj(0) is a shared scratch object, so it has to be initialized to the
                    ' converted line's type, then parsed, then rebuilt, in that order. The rebuilt
                    ' text is in the current data format.
                    If (JctDataConverted) Then
                        JctObj(0).InitializeJctType(COMPDATA.GetObjJctType(JctDataLine))
                        JctObj(0).ParseData(JctDataLine, False, GlobalMod.appNumbers.appNumberCurrent, 0, -1)
                        JctDataLine = JctObj(0).BuildData(False)
                        ' Lines matched to a parent are stored back wrapped with the junction name
                        ' by BuildJctScenarioData, whereas lines handled in the second pass are
                        ' stored unwrapped.
                        mvarScenarioJctData(jj) = COMPDATA.ScenarioMgr.BuildJctScenarioData(2, jctName, JctDataLine, "")
                    End If
                End If

                ' The line is marked done whether or not conversion changed it.
                mvarScenarioJctDone(jj) = True
            End If
        Next JctNum


        'Look for the remaining scenario jct lines of data to convert
        For jj = 1 To NumScenarioJcts
            ' Lines no parent junction claimed go through full conversion with an empty name,
            ' including any that start with DELETED.
            If (mvarScenarioJctDone(jj) = False) Then
                jctName = ""
                JctDataLine = mvarScenarioJctData(jj)
                COMPDATA.ScenarioMgr.ConvertJctDataLine(jctName, JctDataLine, JctDataConverted)
                If (JctDataConverted) Then
                    JctObj(0).InitializeJctType(COMPDATA.GetObjJctType(JctDataLine))
                    JctObj(0).ParseData(JctDataLine, False, GlobalMod.appNumbers.appNumberCurrent, 0, -1)
                    JctDataLine = JctObj(0).BuildData(False)
                    'Store the data
                    mvarScenarioJctData(jj) = JctDataLine
                End If
            End If
        Next jj


    End Sub
    ''' <summary>
    ''' Writes the archived optimized pipe lines with the same count-line and set-major layout as
    ''' the other archive writers.
    ''' </summary>
    Public Sub WriteScenarioArchiveOptPipeData(ByRef FileNum As Integer)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim ii, JJ As Integer

        PrintLine(FileNum, "NumberOfArchiveOptPipes= " & ToSTR(mvarNumArchiveOptPipes))
        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveOptPipes
                PrintLine(FileNum, mvarOptPipeArchiveData(JJ, ii))
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes the archived optimized junction lines in the same layout, under the
    ''' "NumberOfArchiveOptJcts" label.
    ''' </summary>
    Public Sub WriteScenarioArchiveOptJctData(ByRef FileNum As Integer)
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim ii, JJ As Integer

        PrintLine(FileNum, "NumberOfArchiveOptJcts= " & ToSTR(mvarNumArchiveOptJcts))
        For ii = 1 To mvarNumArchiveSets
            For JJ = 1 To mvarNumArchiveOptJcts
                PrintLine(FileNum, mvarOptJctArchiveData(JJ, ii))
            Next
        Next

    End Sub
End Class
