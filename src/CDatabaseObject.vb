Option Compare Text

' A database connected to the model (COMPDATA.DatabaseObj, a scenario's database connections):
' its description and file, its category and parent database, and which of its sections
' (fields) it supplies. DatabaseObj(1) also names the section headings of the model and
' database files.
Friend Class CDatabaseObject

    Public Description As String
    Public FileName As String
    Public DBCategory As Integer
    Public DBParentDesc As String
    Public DBParentFileName As String
    Public DBDeletedFlag As Boolean
    Private Const NUM_DB_FIELDS As Integer = 25
    ''' <summary>
    ''' Bounds 0 to 25, with fields read and written from 1; slot 0 is left unused.
    ''' </summary>
    Private mvarDBField(NUM_DB_FIELDS) As Integer

    Public Sub New()
        Description = ""
        FileName = ""
        DBParentDesc = ""
        DBParentFileName = ""
    End Sub

    ' The heading of section FieldID; without its closing bracket when Open (a scenario's name
    ' follows).
    Public Function GetDBSectionHeader(ByVal FieldID As Integer, Optional ByVal Open As Boolean = False) As String
        Dim Name As String
        ' Numbers without a heading of their own fall to the generic one, e.g. 18 gives "[DATABASE
        ' FIELD 18]".
        Select Case FieldID
            Case 1 : Name = "[FLUIDS"
            Case 2 : Name = "[JUNCTIONS"
            Case 3 : Name = "[PIPE MATERIALS"
            Case 4 : Name = "[OUTPUT"
            Case 5 : Name = "[WORKSPACE PREFERENCES"
            Case 6 : Name = "[TOOLBOX PREFERENCES"
            Case 7 : Name = "[FITTINGS & LOSSES"
            Case 8 : Name = "[UNIT PREFERENCES"
            Case 9 : Name = "[INSULATION"
            Case 10 : Name = "[VISUAL REPORT"
            Case 11 : Name = "[JUNCTION COST DATA"
            Case 12 : Name = "[PIPE COST DATA"
            Case 13 : Name = "[COST MULTIPLIERS"
            Case 14 : Name = "[ENGINEERING COST DATA"
            Case 15 : Name = "[ENERGY COST DATA"
            Case 21 : Name = "[GRAPH FORMAT"
            Case 23 : Name = "[PRINT PAGE CONFIG"
            Case Else : Name = "[DATABASE FIELD " & ToSTR(FieldID)
        End Select
        ' With Open the closing "]" is left off, so a scenario name can follow it.
        If Open Then Return Name
        Return Name & "]"
    End Function

    ' Whether the database supplies section Index (its number in the database, 0 when not).
    Public Property DBField(ByVal Index As Integer) As Integer
        Get
            ' Out-of-range numbers read as 0 and are ignored when written.
            If Index > 0 And Index <= NUM_DB_FIELDS Then Return mvarDBField(Index)
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Index > 0 And Index <= NUM_DB_FIELDS Then mvarDBField(Index) = Value
        End Set
    End Property

    Public Function IsDBFieldConnected(ByVal Index As Integer) As Boolean
        Return DBField(Index) > 0
    End Function

    ' "description, file, category, parent description, parent file, deleted, fields..."
    Public Function BuildDBString() As String
        ' Strings go through RemoveFluidComma so their own commas cannot split the line, and the
        ' deleted flag is written as 1 or 0; with the 25 fields that makes 31 values.
        Dim Str As String = RemoveFluidComma(Description, "", True) & "," & RemoveFluidComma(FileName, "", True) & "," & ToSTR(DBCategory) _
            & "," & RemoveFluidComma(DBParentDesc, "", True) & "," & RemoveFluidComma(DBParentFileName, "", True) & "," & ToSTR(IIf(DBDeletedFlag, 1, 0))
        For i As Integer = 1 To NUM_DB_FIELDS
            Str = Str & "," & ToSTR(mvarDBField(i))
        Next i
        Return Str
    End Function

    Public Sub ParseDBInfo(ByRef DataString As String, Optional ByVal ScenarioName As String = "")
        ' Values are read in the same order as BuildDBString writes them.
        Dim IPos As Integer = 1, ErrFlag As Integer, TempInt As Integer
        Dim Sep As Integer = sepTypeEnum.SepTypeComma
        Dim Str As String = ""
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        Description = AddFluidComma(Str, True)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        FileName = AddFluidComma(Str, True)
        Call GetIntegerData(DataString, IPos, Sep, DBCategory, ErrFlag)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        DBParentDesc = AddFluidComma(Str, True)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        DBParentFileName = AddFluidComma(Str, True)
        Call GetIntegerData(DataString, IPos, Sep, TempInt, ErrFlag)
        DBDeletedFlag = TempInt <> 0
        For i As Integer = 1 To NUM_DB_FIELDS
            ' Reset for each field so that one field's value is not carried into the next.
            TempInt = 0
            Call GetIntegerData(DataString, IPos, Sep, TempInt, ErrFlag)
            ' A line with fewer field values than 25 stops here and leaves the later fields as
            ' they were.
            If ErrFlag <> 0 Then Exit For
            mvarDBField(i) = TempInt
        Next i
    End Sub

    ' The scenario's connection string compared field by field with the parent's (CompareDataString).
    Public Function BuildScenarioData(ByVal ActionType As Integer, ByVal IPos As Integer, ByVal ScenarioString As String, ByVal ParentPos As Integer, ByVal ParentString As String, ByVal DataSource As datasourceEnum, ByVal ScenarioName As String) As String
        Dim SRet As String = ""
        Dim ScenarioStr As String = "", ParentStr As String = ""
        Dim ScenarioNumVals As Integer, ParentNumVals As Integer
        Dim Used As datasourceEnum
        Dim Sep As Integer = sepTypeEnum.SepTypeComma
        ' 6 leading values plus 25 fields, the 31 of BuildDBString; the scenario and the parent
        ' strings are read side by side from their own positions.
        For i As Integer = 1 To 6 + NUM_DB_FIELDS
            Call GetStringData(ScenarioString, IPos, Sep, ScenarioStr, ScenarioNumVals, True)
            Call GetStringData(ParentString, ParentPos, Sep, ParentStr, ParentNumVals, True)
            ' Each pair of values goes to CompareDataString with the action, the data source and
            ' their read results; the result is what it leaves in SRet.
            Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, Used, DataSource, ScenarioNumVals, ParentNumVals, 0)
        Next i
        Return SRet
    End Function

    ' An old file's connection is pointed at the converted database.
    Public Sub ResetParentConnectionOnConvert(ByVal NewParentFileName As String, ByVal NewParentDesc As String)
        ' Only the parent connection changes; the database's own description, file and fields stay
        ' as they were.
        DBParentFileName = NewParentFileName
        DBParentDesc = NewParentDesc
    End Sub

End Class
