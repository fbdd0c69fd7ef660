' Records one set of results per solver run: node outputs, optional sizing and cost outputs,
' general text, transient event messages and extrapolated junctions, all in 1-based arrays indexed
' by object and set number. It also keeps sorted tag/name lists of pipes and junctions, and builds
' this scenario's settings from layered sources. BuildScenarioUDTs starts from built-in defaults
' and INI preferences. It then applies each ancestor on the Parent path in turn, from first to
' last, and finally this scenario's own input. Each Build* step reads through READMOD after
' SendDataToReadMod has loaded the matching scenario's input, where index 0 means this scenario.
' ArchiveData must run after a solve, because it reads JctObj, PipeObj and the event message
' arrays directly.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.ControlChars
Imports System.IO
Imports AFT.ToolFuncs
Imports C1.Win.C1Chart
Imports CSDataDefs.CSDataDefs
Imports DevExpress.XtraCharts

Partial Friend Class CScenario


#Region "   VARIABLES AND PROPERTIES"

    '*******************************************************************************
    '  The Input File has the following directory setup:
    '    article ("Library\INPUT_FILES\ARTICLES\Fathom Models\Cogen Energy System (CE)\")
    '    The Primary directory (NTU 102.1 Adiabatic Cooling Tower)
    '       Version 1.0
    '          scenario 1  ("Scenario 1\")
    '          scenario 2
    '       Version 1.1
    '          scenario 1
    '          scenario 2
    '*******************************************************************************
    '  "External files" are:
    '       Input file
    '       Schematic file
    '       Hydraulic Parameter workbook
    '       Output Specification workbook
    '       Solution Control Workbook
    '       Component Cost workbook
    '       Adjustment Factor Library workbook
    '       Pressure Vessel Project workbook
    '
    ' fathom objects data
    ' dual data type variable vs fathom object

    '*******************************************************************************
    ' system properties
    'parent / scenario values default
    '   scenario values, project unit
    '   fluid group array

    '*******************************************************************************
    'solution control and output data
    'parent / scenario values default
    ' output specifications -- same ans solutionCtrl
    'parent / scenario values default
    '   scenario values
    ' transient time step, frequency
    'parent / scenario values default

    '*******************************************************************************
    'optimization data
    'parent / scenario values default


    'parent optimization control data
    'scenario values, project unit

    'parent GSC data
    'scenario values, project unit
    'parent GSC data
    'scenario values, project unit

    '*******************************************************************************
    'Delta Pressure (Animation) Data

    '*********************************************************************************************
    'Plot Axis Data

    '*******************************************************************************
    'Database Connection Info
    'parent / scenario values, project unit

    '*******************************************************************************
    ' scenario background picture

    '*********************************************************************************************
    '   ARCHIVED SETS
    '*********************************************************************************************
    'This is a record of the input, output, and transient data for this scenario/parent

    Public ReadOnly Property NumArchiveOptPipes As Int32
        Get
            ' Set by ArchiveData to MaxPipeIndex when automated sizing is used anywhere, otherwise
            ' 0.
            NumArchiveOptPipes = mvarNumArchiveOptPipes
        End Get
    End Property
    'archived cost data


    Public ReadOnly Property NumArchiveCostJcts() As Int32
        Get
            ' Set by ArchiveData to MaxJctIndex when a cost level is set, and to 0 when
            ' CostSettings.CostLevel is 0.
            NumArchiveCostJcts = mvarNumArchiveCostJcts

        End Get
    End Property

    ''' <summary>
    ''' Set by ArchiveData to 0 when the cost level is 0 or when GetAppNumber reports
    ''' ModelType.SAFE; otherwise it is MaxPipeIndex.
    ''' </summary>
    Public ReadOnly Property NumArchiveCostPipes() As Int32
        Get
            NumArchiveCostPipes = mvarNumArchiveCostPipes
        End Get
    End Property

    ''' <summary>
    ''' Archive sets are numbered from 1 to mvarNumArchiveSets. Any other number skips the
    ''' assignment, so the property returns Nothing.
    ''' </summary>
    Public ReadOnly Property GenOptDataArchive(ByVal ArchiveNum As Int32) As String
        Get
            If (ArchiveNum > 0) And (ArchiveNum <= mvarNumArchiveSets) Then
                GenOptDataArchive = mvarGenOptDataArchive(ArchiveNum)

            End If
        End Get
    End Property

    ''' <summary>
    ''' Shows "None" until a first project fluid exists; otherwise gives the text of the scenario's
    ''' state model.
    ''' </summary>
    Public ReadOnly Property ScenarioEqnOfState() As String
        Get
            If EXE_Mode Then On Error Resume Next

            If ScenarioSysProps.ProjectFluid(1) IsNot Nothing Then
                ScenarioEqnOfState = FLUID.GetStateModelText(ScenarioSysProps.StateModel)
            Else
                ScenarioEqnOfState = ("None")
            End If

        End Get
    End Property

    ''' <summary>
    ''' Only ObjType 2 (pipe lists) and ObjType 1 (junction lists) are handled; any other type does
    ''' nothing. Both lists stay sorted ascending by tag from index 1, and a tag never appears
    ''' twice. If the tag is already present, only the name is updated; for a junction the stored
    ''' type is also left unchanged. The arguments are ByRef but are only read.
    ''' </summary>
    Public Sub AddTagNameToList(ByRef ObjType As Int32, ByRef ObjTag As Int32, ByRef ObjName As String, ByRef ObjJctType As Int32)
        If EXE_Mode Then On Error Resume Next

        Dim NewIndex, n, Found As Int32
        If ObjType = 2 Then
            Found = 0
            ' Searches from the highest tag downward. Because the list is sorted, the first tag
            ' smaller than ObjTag proves ObjTag is absent, so the search stops there.
            For n = NumScenarioPipesTotal To 1 Step -1
                If mvarScenarioPipeTagsTotal(n) = ObjTag Then
                    Found = n
                    Exit For
                ElseIf mvarScenarioPipeTagsTotal(n) < ObjTag Then
                    Exit For
                End If
            Next n
            ' Insertion-sort step. With tags 3,7,9 and ObjTag 5, the search stops at 3 with
            ' Found=0. The count grows to 4, 9 moves to slot 4 and 7 to slot 3. At 3 the loop sets
            ' NewIndex=2, giving 3,5,7,9.
            If Found = 0 Then
                NumScenarioPipesTotal = NumScenarioPipesTotal + 1
                ReDim Preserve mvarScenarioPipeTagsTotal(NumScenarioPipesTotal)
                ReDim Preserve mvarScenarioPipeNameTotal(NumScenarioPipesTotal)
                'wind the list down inserting the new pipe
                NewIndex = 1
                For n = NumScenarioPipesTotal - 1 To 1 Step -1
                    If mvarScenarioPipeTagsTotal(n) > ObjTag Then
                        mvarScenarioPipeTagsTotal(n + 1) = mvarScenarioPipeTagsTotal(n)
                        mvarScenarioPipeNameTotal(n + 1) = mvarScenarioPipeNameTotal(n)
                    Else
                        NewIndex = n + 1
                        Exit For
                    End If
                Next n
                mvarScenarioPipeTagsTotal(NewIndex) = ObjTag
                mvarScenarioPipeNameTotal(NewIndex) = ObjName
            Else
                mvarScenarioPipeNameTotal(Found) = ObjName
            End If
        ElseIf ObjType = 1 Then
            Found = 0
            For n = NumScenarioJctsTotal To 1 Step -1
                If mvarScenarioJctTagsTotal(n) = ObjTag Then
                    Found = n
                    Exit For
                ElseIf mvarScenarioJctTagsTotal(n) < ObjTag Then
                    Exit For
                End If
            Next n
            ' The type array is resized and shifted together with the tag and name arrays, so all
            ' three stay aligned by index.
            If Found = 0 Then
                NumScenarioJctsTotal = NumScenarioJctsTotal + 1
                ReDim Preserve mvarScenarioJctTagsTotal(NumScenarioJctsTotal)
                ReDim Preserve mvarScenarioJctNameTotal(NumScenarioJctsTotal)
                ReDim Preserve mvarScenarioJctTypeTotal(NumScenarioJctsTotal)
                'wind the list down inserting the new jct
                NewIndex = 1
                For n = NumScenarioJctsTotal - 1 To 1 Step -1
                    If mvarScenarioJctTagsTotal(n) > ObjTag Then
                        mvarScenarioJctTagsTotal(n + 1) = mvarScenarioJctTagsTotal(n)
                        mvarScenarioJctNameTotal(n + 1) = mvarScenarioJctNameTotal(n)
                        mvarScenarioJctTypeTotal(n + 1) = mvarScenarioJctTypeTotal(n)
                    Else
                        NewIndex = n + 1
                        Exit For
                    End If
                Next n
                mvarScenarioJctTagsTotal(NewIndex) = ObjTag
                mvarScenarioJctNameTotal(NewIndex) = ObjName
                mvarScenarioJctTypeTotal(NewIndex) = ObjJctType
            Else
                mvarScenarioJctNameTotal(Found) = ObjName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the current run's results in archive set mvarNumArchiveSets. With CreateNewSet True
    ''' (or on the first call) a new set is appended. Otherwise the last set is resized to the
    ''' current model and overwritten.
    ''' </summary>
    Public Sub ArchiveData(ByRef CreateNewSet As Boolean)

        Dim NumEvents As Int32
        Dim NumElements As Int32
        Dim n As Int32
        NumEvents = NumEventMessagesAllJcts
        If NumEvents = 0 Then
            ' The message arrays are sized by NumElements. It never falls below 1, so the second
            ' dimension always exists even with no events.
            NumElements = 1 'always set aside one slot of storage for each recordset
        Else
            NumElements = NumEvents
        End If
        If EXE_Mode Then On Error Resume Next

        ' The first call creates set 1 whatever CreateNewSet is. Index 0 in each dimension is
        ' allocated but not filled.
        If mvarNumArchiveSets = 0 Then 'set aside storage for the first archived set
            mvarNumArchiveSets = 1
            ReDim mvarJctArchiveData(MaxJctIndex, 1)
            ReDim mvarPipeArchiveData(MaxPipeIndex, 1)
            ReDim mvarGeneralDataArchive(1)
            ReDim mvarSpecialValveChange(1)
            ReDim mvarGenOptDataArchive(1)
            ReDim mvarTransientMessageArchive(1, NumElements)
            ReDim mvarTransientMessageArchiveJctTag(1, NumElements)
            ReDim mvarTransientMessageArchiveNumber(1)
            ReDim mvarTransientJctExtrapolation(1)
            If IsAutomatedSizingUsedAny() Then
                ReDim mvarOptJctArchiveData(MaxJctIndex, 1)
                ReDim mvarOptPipeArchiveData(MaxPipeIndex, 1)
            End If
            ReDim mvarCostJctArchiveData(MaxJctIndex, 1)
            ReDim mvarCostPipeArchiveData(MaxPipeIndex, 1)
            ReDim mvarGSCVariableArchiveData(1, 1)
            ReDim mvarGSCGoalArchiveData(1, 1)
        ElseIf CreateNewSet Then 'Save info from current run - dont write over archived sets.
            mvarNumArchiveSets = mvarNumArchiveSets + 1
            ReDim Preserve mvarJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
            ReDim Preserve mvarPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            ReDim Preserve mvarGeneralDataArchive(mvarNumArchiveSets)
            ReDim Preserve mvarSpecialValveChange(mvarNumArchiveSets)
            ReDim Preserve mvarGenOptDataArchive(mvarNumArchiveSets)
            ' ReDim Preserve can change only the last dimension of a multi-dimensional array.
            ' These message arrays grow in their first dimension, so ResizeKeep copies them into
            ' fresh arrays instead.
            ResizeKeep(mvarTransientMessageArchive, mvarNumArchiveSets, NumElements)
            ResizeKeep(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, NumElements)
            ReDim Preserve mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
            ReDim Preserve mvarTransientJctExtrapolation(mvarNumArchiveSets)
            If IsAutomatedSizingUsedAny() Then
                ReDim mvarOptJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
                ReDim mvarOptPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            End If
            ReDim mvarCostJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
            ReDim mvarCostPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            ReDim mvarGSCVariableArchiveData(1, 1)
            ReDim mvarGSCGoalArchiveData(1, 1)
        Else 'resize the storage so that the last archive set is over written
            ' The set count does not change here. These arrays are re-sized so that they follow
            ' the current MaxJctIndex, MaxPipeIndex and event count before the last set is
            ' overwritten.
            ReDim Preserve mvarJctArchiveData(MaxJctIndex, mvarNumArchiveSets) 'so that archives are dimed to proper size
            ReDim Preserve mvarPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            ReDim Preserve mvarGeneralDataArchive(mvarNumArchiveSets)
            ReDim Preserve mvarSpecialValveChange(mvarNumArchiveSets)
            ReDim Preserve mvarGenOptDataArchive(mvarNumArchiveSets)
            ' This plain ReDim Preserve keeps the first dimension at mvarNumArchiveSets, so only
            ' the last dimension, NumElements, can change.
            ReDim Preserve mvarTransientMessageArchive(mvarNumArchiveSets, NumElements)
            ResizeKeep(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, NumElements)
            ReDim Preserve mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
            ReDim Preserve mvarTransientJctExtrapolation(mvarNumArchiveSets)
            If IsAutomatedSizingUsedAny() Then
                ReDim mvarOptJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
                ReDim mvarOptPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            End If
            ReDim mvarCostJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
            ReDim mvarCostPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
            ReDim mvarGSCVariableArchiveData(1, 1)
            ReDim mvarGSCGoalArchiveData(1, 1)
        End If

        'Save the hydraulic grade line for each object and calc gage pressure.
        'Put output into array instead of grid.
        mvarNumArchiveJcts = MaxJctIndex
        For n = 1 To MaxJctIndex
            mvarJctArchiveData(n, mvarNumArchiveSets) = JctObj(n).ArchiveOutput
        Next n
        mvarNumArchivePipes = MaxPipeIndex
        For n = 1 To MaxPipeIndex
            mvarPipeArchiveData(n, mvarNumArchiveSets) = PipeObj(n).ArchiveOutput
        Next n
        mvarNumArchiveOptJcts = 0
        If IsAutomatedSizingUsedAny() Then
            mvarNumArchiveOptPipes = MaxPipeIndex
            For n = 1 To MaxPipeIndex
                mvarOptPipeArchiveData(n, mvarNumArchiveSets) = PipeObj(n).ArchiveOptimizationOutput
            Next n
        Else
            mvarNumArchiveOptPipes = 0
        End If
        ' Cost outputs are archived only when a cost level is selected. Level 0 leaves the counts
        ' at 0 and the cost arrays unfilled for this set.
        If (CostSettings.CostLevel = 0) Then
            mvarNumArchiveCostJcts = 0
        Else
            mvarNumArchiveCostJcts = MaxJctIndex
            For n = 1 To MaxJctIndex
                mvarCostJctArchiveData(n, mvarNumArchiveSets) = JctObj(n).ArchiveCostOutput
            Next n
        End If
        If (CostSettings.CostLevel = 0) Then
            mvarNumArchiveCostPipes = 0
        Else
            Dim AppName As String = ""
            ' GetAppNumber takes AppName ByRef. Only its returned model type is used here, to skip
            ' pipe cost archiving for SAFE.
            If GetAppNumber(AppName) = ModelType.SAFE Then
                mvarNumArchiveCostPipes = 0
            Else
                mvarNumArchiveCostPipes = MaxPipeIndex
                For n = 1 To MaxPipeIndex
                    mvarCostPipeArchiveData(n, mvarNumArchiveSets) = PipeObj(n).ArchiveCostOutput
                Next n
            End If
        End If

        ' ArchiveGeneralInfo fills the same clsString for three kinds of data. Kind 1 is general
        ' data, kind 2 is special valve changes and kind 3 is optimization data. Each result is
        ' copied into its own per-set array before the next call refills ArchiveInfo.
        Dim ArchiveInfo As New clsString
        If mvarNumArchiveSets >= 1 Then
            ArchiveGeneralInfo(1, ArchiveInfo)
            mvarGeneralDataArchive(mvarNumArchiveSets) = ArchiveInfo.Data
            ArchiveGeneralInfo(2, ArchiveInfo)
            mvarSpecialValveChange(mvarNumArchiveSets) = ArchiveInfo.Data

            If IsAutomatedSizingUsedAny() Then
                ArchiveGeneralInfo(3, ArchiveInfo)
                mvarGenOptDataArchive(mvarNumArchiveSets) = ArchiveInfo.Data
            End If

            ' Event messages and their junction numbers are stored in time order in parallel
            ' arrays. The count is kept separately because the row may be padded to NumElements.
            mvarTransientMessageArchiveNumber(mvarNumArchiveSets) = NumEvents
            For n = 1 To NumEvents
                mvarTransientMessageArchive(mvarNumArchiveSets, n) = EventMessagesByTime(n)
                mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, n) = EventJctNumberByTime(n)
            Next n
            ' Builds a comma-separated list of junction numbers whose transient data was
            ' extrapolated. For example, junctions 4 and 12 give "4,12"; none gives an empty
            ' string.
            mvarTransientJctExtrapolation(mvarNumArchiveSets) = ""
            For n = 1 To MaxJctIndex
                If JctObj(n).TransientDataExtrapolated Then
                    If Len(mvarTransientJctExtrapolation(mvarNumArchiveSets)) = 0 Then
                        mvarTransientJctExtrapolation(mvarNumArchiveSets) = ToSTR(JctObj(n).Number)
                    Else
                        mvarTransientJctExtrapolation(mvarNumArchiveSets) = mvarTransientJctExtrapolation(mvarNumArchiveSets) & "," & ToSTR(JctObj(n).Number)
                    End If
                End If
            Next n
        End If
        ArchiveInfo = Nothing
    End Sub

    ''' <summary>
    ''' Returns a fresh array with bounds (Bound1, Bound2). It copies the overlap of the old and new
    ''' bounds, so growing pads with defaults of T, shrinking drops the extra elements, and a
    ''' Nothing array yields all defaults.
    ''' </summary>
    Private Shared Sub ResizeKeep(Of T)(ByRef Arr(,) As T, ByVal Bound1 As Int32, ByVal Bound2 As Int32)
        Dim Temp(Bound1, Bound2) As T
        If Arr IsNot Nothing Then
            For i As Int32 = 0 To Math.Min(Bound1, Arr.GetUpperBound(0))
                For j As Int32 = 0 To Math.Min(Bound2, Arr.GetUpperBound(1))
                    Temp(i, j) = Arr(i, j)
                Next j
            Next i
        End If
        Arr = Temp
    End Sub

    ''' <summary>
    ''' Merges the database entries from one scenario's input into DBConnect, matching existing
    ''' entries by Description. Entries not yet listed are appended. Entries flagged as deleted are
    ''' removed and the rest shift down. On return, NumDBConnects holds the new count.
    ''' </summary>
    Private Sub BuildDBConnects(ByRef ScenarioIndex As Int32, ByRef NumDBConnects As Int32, ByRef DBConnect() As CDatabaseObject,
                                ByRef ErrLocation As String)
        If EXE_Mode Then On Error Resume Next

        Dim Error_Renamed As Int32
        Dim Error_Found As Int32
        Dim n As Int32
        Dim PosAns As String
        Dim NumAdd As Int32
        Dim x As Int32
        Dim index As Int32
        Dim Data_Renamed As CDatabaseObject
        Dim ID As String
        Dim Inx As Int32

        Error_Renamed = 0
        ErrLocation = ""
        ' Mode -1 loads the scenario's input into READMOD for the database lines. Index 0 uses
        ' this scenario's own data, any other index uses that scenario from ScenarioMgr.
        If ScenarioIndex = 0 Then
            SendDataToReadMod(-1)
        Else
            COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-1)
        End If

        index = NumDBConnects
        NumAdd = 0
        ID = "Number of Databases"
        Call READMOD.GetInputLine(ID, Error_Found, PosAns, ErrLocation)
        If Error_Found = 0 And Error_Renamed Then Exit Sub
        Dim NumDatabase As Int32
        ' As used here, Error_Found greater than 0 means the line was found and PosAns holds its
        ' value. Otherwise the database count is taken as 0.
        If Error_Found > 0 Then
            NumDatabase = CInteger(PosAns, False)
        Else
            NumDatabase = 0
        End If
        For n = 1 To NumDatabase
            ' Entries are read as "Database1", "Database2" and so on, up to the declared count.
            ID = "Database" & ToSTR(n)
            Call READMOD.GetInputLine(ID, Error_Found, PosAns, ErrLocation)
            If Error_Found = 0 And Error_Renamed Then Exit Sub
            If Error_Found > 0 Then
                Data_Renamed = Nothing
                Data_Renamed = New CDatabaseObject
                Data_Renamed.ParseDBInfo(PosAns, "")
                Inx = 0
                ' Linear search by Description, so two entries with equal descriptions collapse
                ' into one slot. The later entry replaces the earlier one.
                For x = 1 To NumDBConnects
                    If DBConnect(x).Description = Data_Renamed.Description Then
                        Inx = x
                        Exit For
                    End If
                Next x
                If Data_Renamed.DBDeletedFlag = False Then
                    If Inx = 0 Then
                        NumDBConnects = NumDBConnects + 1
                        ReDim Preserve DBConnect(NumDBConnects)
                        Inx = NumDBConnects
                    End If
                    DBConnect(Inx) = Data_Renamed
                Else
                    ' For example, with A,B,C, deleting B finds Inx=2, shifts C into slot 2 and
                    ' trims the array to two entries. A delete for an unknown description is
                    ' ignored.
                    If Inx > 0 Then 'Database to delete was found
                        For x = Inx + 1 To NumDBConnects
                            DBConnect(x - 1) = DBConnect(x)
                        Next x
                        index = index - 1
                        NumDBConnects = NumDBConnects - 1
                        ReDim Preserve DBConnect(NumDBConnects)
                    End If
                End If
            End If

        Next n
        Data_Renamed = Nothing
    End Sub

    ''' <summary>
    ''' Loads the scenario's input into READMOD with mode 1, then lets BuildOutputData fill the
    ''' output-style structure from it.
    ''' </summary>
    Private Sub BuildOutputDataAndJctDeltas(ByRef ScenarioIndex As Int32, ByRef LocalOutputUDT As COMPDATA.OutputStyle, ByRef NumDeltas As Int32,
                                            ByRef DeltaArray() As COMPDATA.JctDeltaType, ByRef ErrLocation As String)

        '*******************************************************************************************************
        'This routine populates the ScenarioOutputData UDT

        If EXE_Mode Then On Error Resume Next

        Dim Error_Renamed As Int32
        Dim count As Int32

        Error_Renamed = 0
        count = 0
        ErrLocation = ""

        '***** Send the correct input data to READMOD
        If ScenarioIndex = 0 Then
            SendDataToReadMod(1)
        Else
            COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(1)
        End If

        Call BuildOutputData(ScenarioIndex, LocalOutputUDT, ErrLocation)

    End Sub

    ''' <summary>
    ''' Rebuilds the parent-level settings from scratch on every call, so values from earlier calls
    ''' do not carry over. Parent data is merged from defaults, then INI preferences, then each
    ''' ancestor's input. With IncludeCurrentScenario True, scenario copies are made from the parent
    ''' values and then overlaid with this scenario's own input.
    ''' </summary>
    Public Sub BuildScenarioUDTs(ByRef IncludeCurrentScenario As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim Error_Found As Int32
        Dim ErrLocation As String
        Dim ItemNum As Int32 = 1
        Dim n, ScenarioIndex As Int32
        Dim ScenarioName As String
        Dim ParentPath As String
        Dim SepType As Int32 = 5
        Dim DBString As String

        '***** load the defaults for the parent values
        COMPDATA.LoadSysDataDefaults(mvarParentSysProps)
        ' The defaults are loaded first and the INI readers run afterwards, so user preferences
        ' override built-in defaults before any scenario input is applied.
        COMPDATA.LoadSolutionCtrlPrefDefaults(mvarParentSolutionCtrl)
        COMPDATA.LoadTransientControlDefaults(mvarParentTransientControlData)
        IOFILES.Read_INI_OutputPref(0, mvarParentOutputData)
        SetJctDeltaDefaults()
        mvarParentVRData.Initialize()
        GRAPHICS.ResetVRSettings(mvarParentVRData)
        mvarParentOptCtrl.Initialize()
        Optimization.LoadOptControlDefaults(mvarParentOptCtrl, False, False, False)
        mvarParentGSCCtrl.Initialize()
        ' The GSC control uses the same loader as optimization control but with different flags,
        ' so the two start from different defaults.
        Optimization.LoadOptControlDefaults(mvarParentGSCCtrl, True, False, True)
        mvarParentCostSettings.Initialize()
        Optimization.LoadCostSettingsDefaults(mvarParentCostSettings)
        IOFILES.Read_INI_SolutionPreferences(mvarParentSolutionCtrl)
        IOFILES.Read_INI_TransientControlPreferences(mvarParentTransientControlData)
        IOFILES.Read_INI_GSCPreferences(mvarParentGSCCtrl)

        '***** walk down the parent path, applying each parent's data in turn
        READMOD.GetStringData(Parent, ItemNum, SepType, ScenarioName, Error_Found, True)
        ParentPath = ScenarioName
        ' Ancestors are applied from first to last, so a nearer ancestor's values override a more
        ' distant one's. The walk stops when no item is left or a path is not a known scenario.
        Do While Error_Found = 0
            ScenarioIndex = COMPDATA.ScenarioMgr.GetScenarioIndex(ParentPath)
            If ScenarioIndex = 0 Then Exit Do
            BuildSysProps_Fathom(ScenarioIndex, mvarParentSysProps, mvarParentFluidGroupApplied, ErrLocation)
            BuildSettings(ScenarioIndex, mvarParentSolutionCtrl, ErrLocation)
            BuildTransientControlData(ScenarioIndex, mvarParentTransientControlData, ErrLocation)
            BuildGSCCtrl(ScenarioIndex, mvarParentGSCCtrl, mvarParentGSCVariables, mvarParentGSCGoals, ErrLocation)
            BuildOptCtrl(ScenarioIndex, mvarParentOptCtrl, ErrLocation)
            BuildCostSettings(ScenarioIndex, mvarParentCostSettings, ErrLocation)
            ' The cost transfer and report-availability calls come after BuildCostSettings, so
            ' they see this ancestor's cost settings.
            Optimization.XferOptCostInfo()
            Optimization.SetCostReportParamAvailibility(ScenarioCostCalcMode, CInteger(mvarParentCostSettings.CostDataType, False), mvarParentCostSettings.CostType(1))
            BuildOutputDataAndJctDeltas(ScenarioIndex, mvarParentOutputData, NumParentJctDeltas, ParentJctDeltas, ErrLocation)
            BuildVRControl(ScenarioIndex, mvarParentVRData, ErrLocation)
            BuildDBConnects(ScenarioIndex, mvarNumParentDBConnects, mvarParentDBObjs, ErrLocation)
            READMOD.GetStringData(Parent, ItemNum, SepType, ScenarioName, Error_Found, True)
            ParentPath = ParentPath & COMPDATA.ScenarioMgr.ScenarioPathSeparator & ScenarioName
        Loop

        ' Index 0 in the Build* calls below means this scenario's own input, applied on top of
        ' copies of the parent values.
        If IncludeCurrentScenario Then
            '***** start from the parent values and apply this scenario's data
            ScenarioIndex = COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath)
            ScenarioSysProps.CopyMeFrom(mvarParentSysProps)
            BuildSysProps_Fathom(0, ScenarioSysProps, ScenarioFluidGroupApplied, ErrLocation)
            ScenarioBackgroundPicturePath = mvarParentBackgroundPicturePath
            mvarScenarioSolutionCtrl = mvarParentSolutionCtrl
            BuildSettings(0, mvarScenarioSolutionCtrl, ErrLocation)
            ScenarioGSCCtrl.CopyMeFrom(mvarParentGSCCtrl)
            BuildGSCCtrl(0, ScenarioGSCCtrl, ScenarioGSCVariables, ScenarioGSCGoals, ErrLocation)
            ScenarioOptCtrl.CopyMeFrom(mvarParentOptCtrl)
            BuildOptCtrl(0, ScenarioOptCtrl, ErrLocation)
            ScenarioCostSettings.CopyMeFrom(mvarParentCostSettings)
            BuildCostSettings(0, ScenarioCostSettings, ErrLocation)
            Optimization.SetCostReportParamAvailibility(ScenarioCostCalcMode, CInteger(ScenarioCostSettings.CostDataType, False), ScenarioCostSettings.CostType(1))
            ScenarioOutputData.CopyMeFrom(mvarParentOutputData)
            NumScenarioJctDeltas = NumParentJctDeltas
            ' Junction deltas are copied element by element into a freshly sized array, so the
            ' scenario's list starts with the same entries as the parent list.
            ReDim ScenarioJctDeltas(NumScenarioJctDeltas)
            For n = 1 To NumScenarioJctDeltas
                ScenarioJctDeltas(n) = ParentJctDeltas(n)
            Next n
            BuildOutputDataAndJctDeltas(ScenarioIndex, ScenarioOutputData, NumScenarioJctDeltas, ScenarioJctDeltas, ErrLocation)
            ScenarioVRData.CopyMeFrom(mvarParentVRData)
            BuildVRControl(0, ScenarioVRData, ErrLocation)
            mvarNumScenarioDBConnects = mvarNumParentDBConnects
            ' Each database object is rebuilt from its parent's DB string into a new
            ' CDatabaseObject. BuildDBConnects can then replace or remove scenario entries without
            ' touching the parent objects.
            ReDim ScenarioDBObjs(mvarNumScenarioDBConnects)
            For n = 1 To mvarNumScenarioDBConnects
                DBString = mvarParentDBObjs(n).BuildDBString()
                ScenarioDBObjs(n) = New CDatabaseObject
                ScenarioDBObjs(n).ParseDBInfo(DBString, "")
            Next n
            BuildDBConnects(0, mvarNumScenarioDBConnects, ScenarioDBObjs, ErrLocation)
        Else
            ' Without the current scenario, only the fluid group and GSC variable and goal arrays
            ' are set, all copied straight from the parent values.
            ScenarioFluidGroupApplied.CopyArrayFrom(mvarParentFluidGroupApplied)
            ScenarioGSCVariables.CopyArrayFrom(mvarParentGSCVariables)
            ScenarioGSCGoals.CopyArrayFrom(mvarParentGSCGoals)
        End If
    End Sub

    ''' <summary>
    ''' Only the output reference is changed; the rest of ScenarioOutputData is left as built.
    ''' </summary>
    Public Sub ResetOutputReference(ByRef NewReference As String)
        ScenarioOutputData.OutputReference = NewReference
    End Sub

#End Region

End Class
