''' <summary>
''' Keeps one fluid's viscosity model code, its numbered constants and their unit strings, and
''' derives power-law and Bingham solver constants from them. For models 3 and 4 it also carries an
''' NSL block with a raw data set. BuildData and ParseData write and read the same comma-separated
''' layout, and CopyMeFrom chains the two to copy another instance. BuildConfigScenarioData walks
''' that layout in a scenario string and a parent string together, keeping both positions aligned
''' while choosing which side's fields go into the output. The model code must be set before any
''' constant, because setting it resizes and clears the constant arrays.
''' </summary>
Friend Class CViscosityModel

    ''' <summary>
    ''' Model code 0 to 7; GetViscText gives the display name for each code.
    ''' </summary>
    Private mvarViscosityModel As Integer
    Public PulpType As Integer
    Private mvarNumViscosityConstants As Integer
    ''' <summary>
    ''' Used from index 1 to mvarNumViscosityConstants; element 0 is allocated by ReDim but never
    ''' read or written by this class.
    ''' </summary>
    Private mvarViscosityConstant() As Single
    Private mvarViscosityConstantUnits() As String

    ''' <summary>
    ''' Only UpdateNonNewtonianConstants derives these four values. It zeroes all four on each
    ''' constant or unit change, so only those for the current model can be nonzero.
    ''' </summary>
    Public SyBinghamSolver As Single
    Public RcBinghamSolver As Single
    Public KPowerLawSolver As Single
    Public nPowerLawSolver As Single

    ''' <summary>
    ''' The NSL fields below are written and parsed only for models 3 and 4 when PulpType is above
    ''' zero.
    ''' </summary>
    Public NSLData As CRawDataSet
    Public NSLDataUsed As Integer
    Public NSLConstant0 As Single
    Public NSLConstant1 As Single
    Public NSLSlopeConstant As Single
    ''' <summary>
    ''' Set to 1 in Class_Initialize_Renamed. It is copied into PulpType whenever model 3 or 4 is
    ''' selected, and whenever a parsed string gives pulp type 0 for those models.
    ''' </summary>
    Private mvarNSLDataVer As Integer

    ''' <summary>
    ''' Setting the model fixes the constant count, resets PulpType and reallocates the constant and
    ''' unit arrays. Any constants held before are discarded, even when the same code is set again.
    ''' </summary>
    Public Property ViscosityModel() As Integer
        Get
            ViscosityModel = mvarViscosityModel
        End Get
        Set(ByVal Value As Integer)
            mvarViscosityModel = Value
            ' Models 1, 3 and 4 take two constants, model 2 takes one, and 0, 5, 6 and 7 take
            ' none. Any other code leaves the previous count in place, because there is no Case
            ' Else.
            Select Case mvarViscosityModel
                Case 0
                    mvarNumViscosityConstants = 0
                Case 4
                    mvarNumViscosityConstants = 2
                Case 3
                    mvarNumViscosityConstants = 2
                Case 2
                    mvarNumViscosityConstants = 1
                Case 1
                    mvarNumViscosityConstants = 2
                Case 5
                    mvarNumViscosityConstants = 0
                Case 7
                    mvarNumViscosityConstants = 0
                Case 6
                    mvarNumViscosityConstants = 0
            End Select
            ' PulpType becomes 0 for every model except 3 and 4, which take mvarNSLDataVer. After
            ' construction, choosing model 3 therefore gives PulpType 1, and BuildData then writes
            ' the NSL block.
            PulpType = 0
            If mvarViscosityModel = 3 Or mvarViscosityModel = 4 Then PulpType = mvarNSLDataVer

            ' ReDim without Preserve gives elements 0 to n, with zeroed constants and Nothing
            ' units. The solver fields are not recomputed here; they keep their old values until a
            ' constant or unit is next assigned.
            If mvarNumViscosityConstants > 0 Then
                ReDim mvarViscosityConstant(mvarNumViscosityConstants)
                ReDim mvarViscosityConstantUnits(mvarNumViscosityConstants)
            Else
                ' After Erase the arrays are Nothing, so indexing ViscosityConstant or
                ' ViscosityConstantUnits throws for models without constants.
                Erase mvarViscosityConstant
                Erase mvarViscosityConstantUnits
            End If
        End Set
    End Property

    Public ReadOnly Property NumViscosityConstants() As Integer
        Get
            NumViscosityConstants = mvarNumViscosityConstants
        End Get
    End Property
    ''' <summary>
    ''' This is the default property, so an instance can be indexed directly.
    ''' </summary>
    Default Public Property ViscosityConstant(ByVal Index As Integer) As Single
        Get
            ViscosityConstant = mvarViscosityConstant(Index)
        End Get
        Set(ByVal Value As Single)
            ' The array must already be sized by the ViscosityModel setter, and each assignment
            ' reruns UpdateNonNewtonianConstants.
            mvarViscosityConstant(Index) = Value
            UpdateNonNewtonianConstants()
        End Set
    End Property
    ''' <summary>
    ''' Each assignment also recomputes the solver constants. A constant set before its units
    ''' therefore gets its final solver value only from the later units assignment.
    ''' </summary>
    Public Property ViscosityConstantUnits(ByVal Index As Integer) As String
        Get
            ViscosityConstantUnits = mvarViscosityConstantUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarViscosityConstantUnits(Index) = Value
            UpdateNonNewtonianConstants()
        End Set
    End Property

    ''' <summary>
    ''' Writes the model code. For nonzero models it then writes the pulp type, the constant count,
    ''' and each constant followed by its units. For models 3 and 4 with PulpType above zero it adds
    ''' the NSL values and the data set. For example, model 2 gives the fields model code, 0, 1,
    ''' constant, units.
    ''' </summary>
    Public Function BuildData() As String
        Dim i As Integer
        Dim WriteString As String = ""
        WriteString = ToSTR(mvarViscosityModel)
        ' Model 0 is written as the code alone, so ParseData and BuildConfigScenarioData read
        ' nothing further for it.
        If mvarViscosityModel <> 0 Then
            WriteString = WriteString & "," & CDecimalWrite(ToSTR(PulpType))
            WriteString = WriteString & "," & CDecimalWrite(ToSTR(mvarNumViscosityConstants))
            ' Unit strings are written without CDecimalWrite, unlike the numeric fields.
            For i = 1 To mvarNumViscosityConstants
                WriteString = WriteString & "," & CDecimalWrite(ToSTR(mvarViscosityConstant(i)))
                WriteString = WriteString & "," & mvarViscosityConstantUnits(i)
            Next i
            ' The same condition gates the NSL block in ParseData, so the two stay in step.
            If (mvarViscosityModel = 3 Or mvarViscosityModel = 4) AndAlso PulpType > 0 Then
                WriteString = WriteString & "," & CDecimalWrite(ToSTR(NSLDataUsed))
                WriteString = WriteString & "," & CDecimalWrite(ToSTR(NSLConstant0))
                WriteString = WriteString & "," & CDecimalWrite(ToSTR(NSLConstant1))
                WriteString = WriteString & "," & CDecimalWrite(ToSTR(NSLSlopeConstant))
                ' The data set text is appended directly, with no comma added here, and NSLData
                ' must not be Nothing at this point.
                WriteString = WriteString & NSLData.BuildDataSetData(False)
            End If
        End If
        BuildData = WriteString
    End Function

    ''' <summary>
    ''' Reads the layout that BuildData writes, starting at IPos. It leaves IPos after the last
    ''' field consumed, so several objects can be read from one string in sequence.
    ''' </summary>
    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer)

        Dim i As Integer
        Dim DummyCount As Integer
        Dim SepType As Integer = sepTypeEnum.sepcomma
        Dim DummyValue As Single
        Dim DummyString As String


        ' Passing the ViscosityModel property ByRef makes VB copy the parsed value back through
        ' the setter. The setter therefore sizes the arrays before the loop below fills them.
        GetIntegerData(DataString, IPos, SepType, ViscosityModel, DummyCount)
        If mvarViscosityModel <> 0 Then
            GetIntegerData(DataString, IPos, SepType, PulpType, DummyCount)
            ' The stored count is read into a scratch variable and dropped. The loop uses the
            ' count the setter derived from the model code, not this field.
            GetIntegerData(DataString, IPos, SepType, DummyCount, DummyCount)
            For i = 1 To mvarNumViscosityConstants
                GetSingleData(DataString, IPos, SepType, DummyValue, DummyCount)
                ' Each assignment through the property reruns UpdateNonNewtonianConstants.
                ' Constant 1 is set before its units, so the final solver values come from the
                ' last assignment in the loop.
                ViscosityConstant(i) = DummyValue
                GetStringData(DataString, IPos, SepType, DummyString, DummyCount, True)
                ViscosityConstantUnits(i) = DummyString
            Next i
            If mvarViscosityModel = 3 Or mvarViscosityModel = 4 Then
                If PulpType > 0 Then
                    GetIntegerData(DataString, IPos, SepType, NSLDataUsed, DummyCount)
                    GetSingleData(DataString, IPos, SepType, NSLConstant0, DummyCount)
                    GetSingleData(DataString, IPos, SepType, NSLConstant1, DummyCount)
                    GetSingleData(DataString, IPos, SepType, NSLSlopeConstant, DummyCount)
                    NSLData.ParseDataSetData(DataString, IPos, False)
                Else
                    ' A pulp type of 0 for model 3 or 4 means no NSL block follows, so nothing
                    ' more is read. PulpType is then set to mvarNSLDataVer, which makes the next
                    ' BuildData write an NSL block from the current NSL fields.
                    PulpType = mvarNSLDataVer
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads one viscosity block from ScenarioString at IPos and the matching block from
    ''' ParentString at ParentPos, advances both past it, and returns the text to write for the
    ''' scenario. The first field goes through CompareDataString. Later fields are copied, skipped
    ''' or compared, depending on whether the two model codes differ, on ActionType and on the
    ''' source chosen.
    ''' </summary>
    Public Function BuildConfigScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, ByRef OverallDataSource As datasourceEnum, ByRef ScenarioName As String) As String
        ' In EXE_Mode any runtime error moves on to the next statement instead of leaving the
        ' function.
        If EXE_Mode Then On Error Resume Next


        Dim j, k As Integer
        Dim NumScenRows, NumParRows, ScenCols, ParCols, SavePos, m As Integer
        Dim BuildConfigString As String = ""
        Dim ScenarioValue, ParentValue As String
        Dim BuildConfigScenario As Boolean
        Dim ItemDataSource As datasourceEnum
        Dim DataSource As datasourceEnum = datasourceEnum.datasourceParent
        Dim CPulpType, CNumNSLDataPoints As Integer

        Dim Scenario_Cnfg As Integer
        Dim Parent_Cnfg As Integer

        Dim TempSourceData As CRawDataSet

        BuildConfigScenario = False
        ' ScenCols and ParCols are returned by GetStringData, and ScenCols is tested below to
        ' choose which value stands for the scenario's model code.
        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
        GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)

        CompareDataString(ActionType, BuildConfigString, ScenarioValue, ParentValue, ItemDataSource, _
                            DataSource, ScenCols, ParCols, 0)

        j = 26
        ' j holds 26, the value passed to SetDataOrigin here and to CompareVariableDataString
        ' below.
        If ActionType = 4 And ItemDataSource = datasourceEnum.datasourceScenario Then PipeObj(0).SetDataOrigin(j, ScenarioName)

        ' When ScenCols is nonzero, the parent's model code stands in for the scenario's.
        ' BuildConfigScenario records this so the equal-codes branch can copy the parent's fields.
        If ScenCols <> 0 Then
            Scenario_Cnfg = CInteger(ParentValue, False)
            BuildConfigScenario = True
        Else
            Scenario_Cnfg = CInteger(ScenarioValue, False)
        End If
        Parent_Cnfg = CInteger(ParentValue, False)
        ' Model 0 on both sides has no further fields, so only the compared code is returned and
        ' neither position moves further.
        If Scenario_Cnfg = 0 And Parent_Cnfg = 0 Then
            BuildConfigScenarioData = BuildConfigString
            Exit Function
        End If
        ' SavePos marks the scenario's first field after the model code. The scenario-source
        ' branch uses it to read those fields again after the comparisons have consumed them.
        SavePos = IPos

        ' With different model codes the two blocks can differ in length and cannot be compared
        ' field by field. The scenario block is copied whole, and the parent block is read and
        ' dropped to keep ParentPos aligned.
        If Scenario_Cnfg <> Parent_Cnfg Then
            If Scenario_Cnfg <> 0 Then
                ' k = 2 reads the pulp type and k = 3 the constant count, so after the loop
                ' ScenarioValue holds the count. For example, a count of 2 makes the next loop
                ' read four fields, a value and a unit for each constant.
                For k = 2 To 3
                    GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                    BuildConfigString = BuildConfigString & "," & ScenarioValue
                    If k = 2 Then CPulpType = CInteger(ScenarioValue, False)
                Next k
                NumScenRows = CInteger(ScenarioValue, False)
                For k = 1 To NumScenRows
                    For m = 1 To 2
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                    Next m
                Next k
                If Scenario_Cnfg = 3 Or Scenario_Cnfg = 4 Then
                    If CPulpType > 0 Then
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        ' A temporary data set parses the NSL data and writes it back. This moves
                        ' IPos past the data and re-emits it in BuildDataSetData's format.
                        TempSourceData = New CRawDataSet
                        TempSourceData.ParseDataSetData(ScenarioString, IPos, False)
                        BuildConfigString = BuildConfigString & TempSourceData.BuildDataSetData(False)
                        TempSourceData = Nothing
                    End If
                End If
            End If
            ' The parent's fields are consumed in the same order without adding anything to the
            ' output. CNumNSLDataPoints takes the parent's pulp type field and gates the parent's
            ' NSL block.
            If Parent_Cnfg <> 0 Then
                For k = 2 To 3
                    GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)
                    If k = 2 Then CNumNSLDataPoints = CInteger(ParentValue, False)
                Next k
                NumParRows = CInteger(ParentValue, False)
                For k = 1 To NumParRows
                    For m = 1 To 2
                        GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)
                    Next m
                Next k
                If Parent_Cnfg = 3 Or Parent_Cnfg = 4 Then
                    If CNumNSLDataPoints > 0 Then
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        TempSourceData = New CRawDataSet
                        TempSourceData.ParseDataSetData(ParentString, ParentPos, False)
                        TempSourceData = Nothing
                    End If
                End If
            End If
            ' Any difference in model code marks the data as coming from the scenario.
            If ActionType = 4 Then PipeObj(0).SetDataOrigin(j, ScenarioName)
            DataSource = datasourceEnum.datasourceScenario
        Else
            ' This branch handles equal codes where the parent's value stood in for the
            ' scenario's. For action types 1 and 4 the parent's fields are copied into the output,
            ' and the source stays parent.
            If BuildConfigScenario And (ActionType = 1 Or ActionType = 4) Then
                If Parent_Cnfg <> 0 Then
                    For k = 2 To 3
                        GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)
                        BuildConfigString = BuildConfigString & "," & ParentValue
                        If k = 2 Then CNumNSLDataPoints = CInteger(ParentValue, False)
                    Next k
                    NumParRows = CInteger(ParentValue, False)
                    For k = 1 To NumParRows
                        For m = 1 To 2
                            GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)
                            BuildConfigString = BuildConfigString & "," & ParentValue
                        Next m
                    Next k
                End If
                ' This NSL block is read from the parent only, gated by the pulp type read in the
                ' loop above.
                If Parent_Cnfg = 3 Or Parent_Cnfg = 4 Then
                    If CNumNSLDataPoints > 0 Then
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                        BuildConfigString = BuildConfigString & "," & ScenarioValue
                        TempSourceData = New CRawDataSet
                        TempSourceData.ParseDataSetData(ParentString, ParentPos, False)
                        BuildConfigString = BuildConfigString & TempSourceData.BuildDataSetData(False)
                        TempSourceData = Nothing
                    End If
                End If
                DataSource = datasourceEnum.datasourceParent
            Else
                ' Otherwise the pulp type and count are compared field by field.
                ' CompareVariableDataString then handles the rows of two fields each, and it may
                ' set DataSource to scenario.
                If Scenario_Cnfg <> 0 Then
                    For k = 2 To 3
                        GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                        GetStringData(ParentString, ParentPos, SepType, ParentValue, ParCols, True)
                        CompareDataString(ActionType, BuildConfigString, ScenarioValue, ParentValue, ItemDataSource, DataSource, _
                                    ScenCols, ParCols, 0)
                        If k = 2 Then
                            CPulpType = CInteger(ScenarioValue, False)
                            CNumNSLDataPoints = CInteger(ParentValue, False)
                        End If
                    Next k
                    ' As with the model code, a nonzero ScenCols makes the parent's count stand
                    ' for the scenario's row count.
                    If ScenCols <> 0 Then
                        NumScenRows = CInteger(ParentValue, False)
                    Else
                        NumScenRows = CInteger(ScenarioValue, False)
                    End If
                    NumParRows = CInteger(ParentValue, False)
                    CompareVariableDataString(ActionType, 2, j, 2, BuildConfigString, NumScenRows, IPos, ScenarioString, NumParRows, _
                                       ParentPos, ParentString, SepType, DataSource, ScenarioName, 0, False, -999)

                End If
                ' For action types 2 and 3 with nothing taken from the scenario, the output
                ' shrinks to a single comma. Both NSL blocks are then read only to move the
                ' positions past them.
                If DataSource = datasourceEnum.datasourceParent And (ActionType = 2 Or ActionType = 3) Then
                    BuildConfigString = ","
                    If Scenario_Cnfg = 3 Or Scenario_Cnfg = 4 Then
                        If CPulpType > 0 Then
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            TempSourceData = New CRawDataSet
                            TempSourceData.ParseDataSetData(ScenarioString, IPos, False)
                            TempSourceData = Nothing
                        End If
                    End If
                    If Parent_Cnfg = 3 Or Parent_Cnfg = 4 Then
                        If CNumNSLDataPoints > 0 Then
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            TempSourceData = New CRawDataSet
                            TempSourceData.ParseDataSetData(ParentString, ParentPos, False)
                            TempSourceData = Nothing
                        End If
                    End If
                ElseIf DataSource = datasourceEnum.datasourceScenario Then
                    ' For action types 2 and 3 the compared output is discarded. It is rebuilt as
                    ' the scenario's model code followed by its full pulp type, count and constant
                    ' fields.
                    If ActionType = 2 Or ActionType = 3 Then
                        BuildConfigString = "," & ToSTR(Scenario_Cnfg)
                        ' Rewinding IPos to SavePos re-reads the scenario fields the comparisons
                        ' consumed, ending at the same position before the NSL block.
                        IPos = SavePos
                        For k = 2 To 3
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            BuildConfigString = BuildConfigString & "," & ScenarioValue
                        Next k
                        NumScenRows = CInteger(ScenarioValue, False)
                        For k = 1 To NumScenRows
                            For m = 1 To 2
                                GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                                BuildConfigString = BuildConfigString & "," & ScenarioValue
                            Next m
                        Next k
                    End If
                    ' The scenario's NSL block, when present, is copied to the output, while the
                    ' parent's is skipped below.
                    If Scenario_Cnfg = 3 Or Scenario_Cnfg = 4 Then
                        If CPulpType > 0 Then
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            BuildConfigString = BuildConfigString & "," & ScenarioValue
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            BuildConfigString = BuildConfigString & "," & ScenarioValue
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            BuildConfigString = BuildConfigString & "," & ScenarioValue
                            GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenCols, True)
                            BuildConfigString = BuildConfigString & "," & ScenarioValue
                            TempSourceData = New CRawDataSet
                            TempSourceData.ParseDataSetData(ScenarioString, IPos, False)
                            BuildConfigString = BuildConfigString & TempSourceData.BuildDataSetData(False)
                            TempSourceData = Nothing
                        End If
                    End If
                    If Parent_Cnfg = 3 Or Parent_Cnfg = 4 Then
                        If CNumNSLDataPoints > 0 Then
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            GetStringData(ParentString, ParentPos, SepType, ScenarioValue, ScenCols, True)
                            TempSourceData = New CRawDataSet
                            TempSourceData.ParseDataSetData(ParentString, ParentPos, False)
                            TempSourceData = Nothing
                        End If
                    End If
                End If
            End If
        End If
        ' OverallDataSource is left untouched when this block came from the parent. Across
        ' successive calls it therefore records whether any block came from the scenario.
        If DataSource = datasourceEnum.datasourceScenario Then OverallDataSource = datasourceEnum.datasourceScenario
        BuildConfigScenarioData = BuildConfigString
    End Function


    ''' <summary>
    ''' Index -1 returns the name of the current model; a code with no Case returns Nothing.
    ''' </summary>
    Public Function GetViscText(ByRef Index As Integer) As String
        Dim Index1 As Integer
        If Index = -1 Then
            Index1 = mvarViscosityModel
        Else
            Index1 = Index
        End If
        Select Case Index1
            Case 0
                GetViscText = "Newtonian"
            Case 1
                GetViscText = "Paper Stock - Duffy"
            Case 2
                GetViscText = "Paper Stock - Brecht & Heller"
            Case 3
                GetViscText = "Power Law"
            Case 4
                GetViscText = "Bingham Plastic"
            Case 5
                GetViscText = "Settling Slurry - Wilson, Addie, Clift"
            Case 7
                GetViscText = "Settling Slurry - SRC 2-Layer"
            Case 6
                GetViscText = "Homogeneous Scale-up"
        End Select
    End Function

    ''' <summary>
    ''' Names stock choices 0 to 20; any other index returns Nothing.
    ''' </summary>
    Public Function StockTextDuffy(ByRef Index As Integer) As String
        Select Case Index
            Case 0
                StockTextDuffy = "Bleached kraft pine dried and reslurried - PVC pipe"
            Case 1
                StockTextDuffy = "Bleached kraft pine dried and reslurried - SS pipe"
            Case 2
                StockTextDuffy = "Bleached straw - copper pipe"
            Case 3
                StockTextDuffy = "Bleached sulfite - copper pipe"
            Case 4
                StockTextDuffy = "Hardwood NSSC CSF = 620 - PVC pipe"
            Case 5
                StockTextDuffy = "Kraft - copper pipe"
            Case 6
                StockTextDuffy = "Kraft birch dried and reslurried - PVC pipe"
            Case 7
                StockTextDuffy = "Long-fibered kraft dried and reslurried - PVC pipe"
            Case 8
                StockTextDuffy = "Long-fibered kraft never dried CSF = 260 - PVC pipe"
            Case 9
                StockTextDuffy = "Long-fibered kraft never dried CSF = 550 - PVC pipe"
            Case 10
                StockTextDuffy = "Long-fibered kraft never dried CSF = 650 - PVC pipe"
            Case 11
                StockTextDuffy = "Long-fibered kraft never dried CSF = 725 - PVC pipe"
            Case 12
                StockTextDuffy = "Long-fibered kraft never dried CSF = 725 - SS pipe"
            Case 13
                StockTextDuffy = "Newsprint broke CSF = 75 - PVC pipe"
            Case 14
                StockTextDuffy = "Refiner groundwood CSF = 150 - PVC pipe"
            Case 15
                StockTextDuffy = "Refiner groundwood (hardboard) - PVC pipe"
            Case 16
                StockTextDuffy = "Refiner groundwood (insulating board) - PVC pipe"
            Case 17
                StockTextDuffy = "Stone groundwood CSF = 114 - PVC pipe"
            Case 18
                StockTextDuffy = "Unbeaten aspen sulfite never dried - SS pipe"
            Case 19
                StockTextDuffy = "Unbleached straw - copper pipe"
            Case 20
                StockTextDuffy = "Unbleached sulfite - copper pipe"
        End Select
    End Function

    ''' <summary>
    ''' Names stock choices 0 to 7; any other index returns Nothing.
    ''' </summary>
    Public Function StockTextBH(ByRef Index As Integer) As String
        Select Case Index
            Case 0
                StockTextBH = "Bleached sulfite - SW, CSF = 560"
            Case 1
                StockTextBH = "Pre-steamed groundwood - SW, CSF = 200"
            Case 2
                StockTextBH = "Reclaimed fiber"
            Case 3
                StockTextBH = "Soda - HW"
            Case 4
                StockTextBH = "Stone groundwood - SW, CSF = 70"
            Case 5
                StockTextBH = "Unbleached kraft - SW, CSF = 730"
            Case 6
                StockTextBH = "Unbleached sulfite - SW, CSF = 640"
            Case 7
                StockTextBH = "Unbleached, unrefined sulfite SW"
        End Select
    End Function

    ''' <summary>
    ''' Recomputes the solver constants from the current constants and units. Only models 3 and 4
    ''' produce values; every other model leaves all four at zero.
    ''' </summary>
    Private Sub UpdateNonNewtonianConstants()
        KPowerLawSolver = 0
        nPowerLawSolver = 0
        RcBinghamSolver = 0
        SyBinghamSolver = 0

        Select Case mvarViscosityModel
            Case 3
                'k value
                If UnitsExist(mvarViscosityConstantUnits(1)) Then
                    ' K is multiplied by the factor Convert_To_lbm_p_sec_ft returns for its units.
                    ' It stays zero when UnitsExist rejects the unit string, including while the
                    ' units are still unset during parsing.
                    KPowerLawSolver = mvarViscosityConstant(1) * _
                                                    Convert_To_lbm_p_sec_ft(mvarViscosityConstantUnits(1))
                End If
                ' The exponent has no units, and zero or negative values leave nPowerLawSolver at
                ' zero.
                If mvarViscosityConstant(2) > 0 Then
                    nPowerLawSolver = mvarViscosityConstant(2)
                End If
            Case 4
                'Rc value
                If UnitsExist(mvarViscosityConstantUnits(1)) Then
                    ' Rc gets the same unit handling as K under model 3.
                    RcBinghamSolver = mvarViscosityConstant(1) * _
                                                        Convert_To_lbm_p_sec_ft(mvarViscosityConstantUnits(1))
                End If
                'Sy Value
                If UnitsExist(mvarViscosityConstantUnits(2)) Then
                    ' The yield stress goes through ConvertPressure from its unit string and is
                    ' then divided by a fixed factor. It stays zero when the units are not
                    ' recognised.
                    SyBinghamSolver = ConvertPressure(mvarViscosityConstant(2), mvarViscosityConstantUnits(2), "", -1) / _
                                        0.0002158399718807119
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies by round-tripping through the text format: the other object's BuildData output is
    ''' parsed into this one from position 1. Only what BuildData writes is copied, and this
    ''' object's own NSLData receives the parsed data set.
    ''' </summary>
    Public Sub CopyMeFrom(ByRef OtherViscosityObj As CViscosityModel)
        If EXE_Mode Then On Error Resume Next
        Dim dummystring As String
        Dim i As Integer

        dummystring = OtherViscosityObj.BuildData
        i = 1
        ParseData(dummystring, i)
    End Sub

    ''' <summary>
    ''' The model is set to 0 while mvarNSLDataVer is still 0, which has no effect because model 0
    ''' ignores it. mvarNSLDataVer is set last, so later selections of model 3 or 4 get PulpType 1.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ViscosityModel = 0
        PulpType = 0
        NSLData = Nothing
        NSLData = New CRawDataSet
        NSLDataUsed = 0
        mvarNSLDataVer = 1
    End Sub
    ''' <summary>
    ''' Runs the initialization, so every new instance starts at model 0 with an empty NSL data set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
