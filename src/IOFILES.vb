Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The program's settings file (INI_FileName): an INI text file of "[Section]" headings and
''' "Key=Value" lines, read and written by GetPrivateProfileString and WritePrivateProfileString.
''' It keeps the general preferences, the recent files, the output language, the window layout and
''' the system data preferences. Also the model file backups.
''' </summary>
Partial Module IOFILES

    Private Const INI_GENERAL As String = "General"
    Private Const INI_LASTFILES As String = "Last Files"
    Private Const INI_LAYOUT As String = "Layout"
    Private Const INI_SYSTEMDATA As String = "System Data"
    Private Const INI_CONTROL As String = "Control"
    Private Const NUM_LAST_FILES As Integer = 4

#Region " INI file "

    ' The lines of an INI file; none when it does not exist.
    Private Function ReadINIFileLines(ByVal FileName As String) As List(Of String)
        Dim Lines As New List(Of String)
        Try
            If Len(FileName) > 0 AndAlso System.IO.File.Exists(FileName) Then
                Lines.AddRange(System.IO.File.ReadAllLines(FileName, System.Text.Encoding.Default))
            End If
        Catch ex As Exception
        End Try
        Return Lines
    End Function

    ' The index of the "[Section]" line, or -1.
    Private Function FindINISection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        Dim i As Integer
        For i = 0 To Lines.Count - 1
            If Trim(Lines(i)) = "[" & Section & "]" Then Return i
        Next i
        Return -1
    End Function

    ' The index of the Key line of the section starting at SectionLine, or -1. EndLine is the
    ' index after the section's last line.
    Private Function FindINIKey(ByVal Lines As List(Of String), ByVal SectionLine As Integer, ByVal Key As String, ByRef EndLine As Integer) As Integer
        Dim i As Integer
        Dim EqualPos As Integer
        Dim Found As Integer = -1
        EndLine = Lines.Count
        For i = SectionLine + 1 To Lines.Count - 1
            If Left(Trim(Lines(i)), 1) = "[" Then
                EndLine = i
                Exit For
            End If
            EqualPos = InStr(Lines(i), "=")
            If Found < 0 AndAlso EqualPos > 0 AndAlso Trim(Left(Lines(i), EqualPos - 1)) = Trim(Key) Then Found = i
        Next i
        Return Found
    End Function

    ''' <summary>
    ''' Copies the value of Key in Section of the INI file (Default when missing) into
    ''' ReturnedString, at most Size - 1 characters, and returns its length.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String, ByVal ReturnedString As System.Text.StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
        Dim Lines As List(Of String) = ReadINIFileLines(FileName)
        Dim Value As String = DefaultValue
        Dim SectionLine As Integer = FindINISection(Lines, Section)
        Dim EndLine As Integer
        If SectionLine >= 0 Then
            Dim KeyLine As Integer = FindINIKey(Lines, SectionLine, Key, EndLine)
            If KeyLine >= 0 Then Value = Trim(Mid(Lines(KeyLine), InStr(Lines(KeyLine), "=") + 1))
        End If
        If Value Is Nothing Then Value = ""
        If Size > 0 And Len(Value) > Size - 1 Then Value = Left(Value, Size - 1)
        ReturnedString.Length = 0
        ReturnedString.Append(Value)
        Return Len(Value)
    End Function

    ''' <summary>
    ''' Sets Key in Section of the INI file to Value, adding the section or key when missing. A
    ''' Value of Nothing removes the key. Returns 1 when written, 0 when the file could not be.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FileName As String) As Integer
        Dim Lines As List(Of String) = ReadINIFileLines(FileName)
        Dim SectionLine As Integer = FindINISection(Lines, Section)
        Dim EndLine As Integer
        Dim KeyLine As Integer

        If SectionLine < 0 Then
            If Value Is Nothing Then Return 1
            Lines.Add("[" & Section & "]")
            SectionLine = Lines.Count - 1
        End If
        KeyLine = FindINIKey(Lines, SectionLine, Key, EndLine)
        If Value Is Nothing Then
            If KeyLine >= 0 Then Lines.RemoveAt(KeyLine)
        ElseIf KeyLine >= 0 Then
            Lines(KeyLine) = Key & "=" & Value
        Else
            Lines.Insert(EndLine, Key & "=" & Value)
        End If

        Try
            System.IO.File.WriteAllLines(FileName, Lines.ToArray(), System.Text.Encoding.Default)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' A value of the program's INI file.
    Private Function INIRead(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim Value As New System.Text.StringBuilder(1024)
        GetPrivateProfileString(Section, Key, DefaultValue, Value, Value.Capacity, INI_FileName)
        Return Value.ToString()
    End Function

    Private Sub INIWrite(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        WritePrivateProfileString(Section, Key, Value, INI_FileName)
    End Sub

#End Region

#Region " Preferences "

    ''' <summary>
    ''' The general preferences: the defaults, with what the INI file holds over them, and the
    ''' recent files.
    ''' </summary>
    Public Sub Read_INI_GeneralPref(Optional ByVal ReadMode As Integer = 1)
        If EXE_Mode Then On Error Resume Next
        COMPDATA.LoadGeneralPrefDefaults(True)
        With COMPDATA.GeneralPref
            .AutoSave = CInteger(INIRead(INI_GENERAL, "AutoSave", ToSTR(.AutoSave)))
            .AutoSaveMinutes = CInteger(INIRead(INI_GENERAL, "AutoSaveMinutes", ToSTR(.AutoSaveMinutes)))
            .NumBackups = CInteger(INIRead(INI_GENERAL, "NumBackups", ToSTR(.NumBackups)))
            .DefaultFolder = INIRead(INI_GENERAL, "DefaultFolder", .DefaultFolder)
            .SaveLastScenario = CInteger(INIRead(INI_GENERAL, "SaveLastScenario", ToSTR(.SaveLastScenario)))
            .PromptWhenOpening = CInteger(INIRead(INI_GENERAL, "PromptWhenOpening", ToSTR(.PromptWhenOpening)))
            .ShowTipAtStartup = CInteger(INIRead(INI_GENERAL, "ShowTipAtStartup", ToSTR(.ShowTipAtStartup)))
            .ShowStartUpWindow = CBoolean(INIRead(INI_GENERAL, "ShowStartUpWindow", CBooleanWrite(.ShowStartUpWindow)))
            .MaxDataPointsInTables = CInteger(INIRead(INI_GENERAL, "MaxDataPointsInTables", ToSTR(.MaxDataPointsInTables)))
            .ConfirmClearOutput = CInteger(INIRead(INI_GENERAL, "ConfirmClearOutput", ToSTR(.ConfirmClearOutput)))
            .HighlightRequired = CBoolean(INIRead(INI_GENERAL, "HighlightRequired", CBooleanWrite(.HighlightRequired)))
            .ExtrapolateData = CInteger(INIRead(INI_GENERAL, "ExtrapolateData", ToSTR(.ExtrapolateData)))
            .NumFlashes = CInteger(INIRead(INI_GENERAL, "NumFlashes", ToSTR(.NumFlashes)))
            .NFPAAccessMode = CInteger(INIRead(INI_GENERAL, "NFPAAccessMode", ToSTR(CInt(.NFPAAccessMode))))
            .NFPAHWValue = CSingle(INIRead(INI_GENERAL, "NFPAHWValue", ToSTR(.NFPAHWValue)), True)
            .NFPAAmbientPressure = CSingle(INIRead(INI_GENERAL, "NFPAAmbientPressure", ToSTR(.NFPAAmbientPressure)), True)
            .NFPAAmbientPressureUnits = INIRead(INI_GENERAL, "NFPAAmbientPressureUnits", .NFPAAmbientPressureUnits)
        End With
        Read_INI_LastFiles()
    End Sub

    Public Sub Write_INI_GeneralPref()
        With COMPDATA.GeneralPref
            INIWrite(INI_GENERAL, "AutoSave", ToSTR(.AutoSave))
            INIWrite(INI_GENERAL, "AutoSaveMinutes", ToSTR(.AutoSaveMinutes))
            INIWrite(INI_GENERAL, "NumBackups", ToSTR(.NumBackups))
            INIWrite(INI_GENERAL, "DefaultFolder", .DefaultFolder)
            INIWrite(INI_GENERAL, "SaveLastScenario", ToSTR(.SaveLastScenario))
            INIWrite(INI_GENERAL, "PromptWhenOpening", ToSTR(.PromptWhenOpening))
            INIWrite(INI_GENERAL, "ShowTipAtStartup", ToSTR(.ShowTipAtStartup))
            INIWrite(INI_GENERAL, "ShowStartUpWindow", CBooleanWrite(.ShowStartUpWindow))
            INIWrite(INI_GENERAL, "MaxDataPointsInTables", ToSTR(.MaxDataPointsInTables))
            INIWrite(INI_GENERAL, "ConfirmClearOutput", ToSTR(.ConfirmClearOutput))
            INIWrite(INI_GENERAL, "ExtrapolateData", ToSTR(.ExtrapolateData))
            INIWrite(INI_GENERAL, "NumFlashes", ToSTR(.NumFlashes))
            INIWrite(INI_GENERAL, "NFPAAccessMode", ToSTR(CInt(.NFPAAccessMode)))
            INIWrite(INI_GENERAL, "NFPAHWValue", ToSTR(.NFPAHWValue))
            INIWrite(INI_GENERAL, "NFPAAmbientPressure", ToSTR(.NFPAAmbientPressure))
            INIWrite(INI_GENERAL, "NFPAAmbientPressureUnits", .NFPAAmbientPressureUnits)
        End With
        Write_INI_Highlight()
    End Sub

    Public Sub Write_INI_Highlight()
        INIWrite(INI_GENERAL, "HighlightRequired", CBooleanWrite(COMPDATA.GeneralPref.HighlightRequired))
    End Sub

    Public Sub Write_INI_Language()
        INIWrite(INI_GENERAL, "Language", ToSTR(CInt(LanguageObj.OutputLanguage)))
    End Sub

    ''' <summary>
    ''' The settings read when a project is set up: the output language.
    ''' </summary>
    Public Sub Read_INI_File(Optional ByVal ReadMode As Integer = 1)
        If EXE_Mode Then On Error Resume Next
        Dim LanguageText As String = INIRead(INI_GENERAL, "Language", "")
        If Len(LanguageText) > 0 And LanguageObj IsNot Nothing Then LanguageObj.OutputLanguage = CInteger(LanguageText)
    End Sub

    ''' <summary>
    ''' Writes every setting the program keeps in the INI file (on closing).
    ''' </summary>
    Public Sub Update_INI_Data()
        If EXE_Mode Then On Error Resume Next
        Write_INI_GeneralPref()
        Write_INI_Lastfiles()
        If LanguageObj IsNot Nothing Then Write_INI_Language()
    End Sub

    ''' <summary>
    ''' The program's control settings: their defaults, with what the INI file's [Control] section
    ''' holds over them.
    ''' </summary>
    Public Sub ReadApplicationInitializationFile()
        If EXE_Mode Then On Error Resume Next
        COMPDATA.LoadINIControlDefaults()
        GraphMaxTotalPoints = CInteger(INIRead(INI_CONTROL, "GraphMaxTotalPoints", ToSTR(GraphMaxTotalPoints)))
        UserMinFlowSplit = CSingle(INIRead(INI_CONTROL, "UserMinFlowSplit", ToSTR(UserMinFlowSplit)), True)
        HideAllAnnotations = CBoolean(INIRead(INI_CONTROL, "HideAllAnnotations", CBooleanWrite(HideAllAnnotations)))
        ShowIsoGrid = CBoolean(INIRead(INI_CONTROL, "ShowIsoGrid", CBooleanWrite(ShowIsoGrid)))
        UseStaticPressureAtDeadTee = CInteger(INIRead(INI_CONTROL, "UseStaticPressureAtDeadTee", ToSTR(UseStaticPressureAtDeadTee)))
    End Sub

    ''' <summary>
    ''' The laminar and non-Newtonian correction preferences of the system data: the defaults, with
    ''' what Write_INI_SystemDataPreferences saved over them.
    ''' </summary>
    Public Sub Read_INI_SystemDataPreferences(ByRef LocalUDT As COMPDATA.SystemProperties)
        If EXE_Mode Then On Error Resume Next
        COMPDATA.LoadSystemDataATKFPrefDefaults(LocalUDT)
        With LocalUDT
            .KCorrectForNonnewtonian = CInteger(INIRead(INI_SYSTEMDATA, "KCorrectForNonnewtonian", ToSTR(.KCorrectForNonnewtonian)))
            .KCorrectForNonnewtonianMethod = CInteger(INIRead(INI_SYSTEMDATA, "KCorrectForNonnewtonianMethod", ToSTR(.KCorrectForNonnewtonianMethod)))
            .KCorrectForNonnewtonianJctsUsed = CInteger(INIRead(INI_SYSTEMDATA, "KCorrectForNonnewtonianJctsUsed", ToSTR(.KCorrectForNonnewtonianJctsUsed)))
            .UseATKFInTurbulent = CBoolean(INIRead(INI_SYSTEMDATA, "UseATKFInTurbulent", CBooleanWrite(.UseATKFInTurbulent)))
        End With
    End Sub

    Public Sub Write_INI_SystemDataPreferences()
        With COMPDATA.SystemData
            INIWrite(INI_SYSTEMDATA, "KCorrectForNonnewtonian", ToSTR(.KCorrectForNonnewtonian))
            INIWrite(INI_SYSTEMDATA, "KCorrectForNonnewtonianMethod", ToSTR(.KCorrectForNonnewtonianMethod))
            INIWrite(INI_SYSTEMDATA, "KCorrectForNonnewtonianJctsUsed", ToSTR(.KCorrectForNonnewtonianJctsUsed))
            INIWrite(INI_SYSTEMDATA, "UseATKFInTurbulent", CBooleanWrite(.UseATKFInTurbulent))
        End With
    End Sub

    ''' <summary>
    ''' The databases connected beyond the static ones: [Databases] Number and Database1 to
    ''' DatabaseN, each in the form CDatabaseObject.BuildDBString gives.
    ''' </summary>
    Public Sub Read_INI_Database()
        If EXE_Mode Then On Error Resume Next
        Dim Count As Integer = CInteger(INIRead("Databases", "Number", "0"))
        Dim i As Integer
        If Count < 0 Then Count = 0
        ReDim Preserve COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + Count)
        For i = 1 To Count
            COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + i) = New CDatabaseObject
            COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + i).ParseDBInfo(INIRead("Databases", "Database" & ToSTR(i), ""), "")
        Next i
        COMPDATA.NumDatabases = COMPDATA.NumStaticDatabases + Count
    End Sub

    ''' <summary>
    ''' The output preferences of a new parent scenario: the program's defaults (the INI file keeps
    ''' none of its own).
    ''' </summary>
    Public Sub Read_INI_OutputPref(ByVal OutputType As Integer, ByRef LocalUDT As COMPDATA.OutputStyle)
        COMPDATA.LoadOutputPrefDefaults(LocalUDT)
    End Sub

    ' The INI file keeps no solution, transient or GSC control preferences, so the defaults the
    ' caller loaded stand.
    Public Sub Read_INI_SolutionPreferences(ByRef LocalUDT As COMPDATA.SolutionInfo)
    End Sub

    Public Sub Read_INI_TransientControlPreferences(ByRef LocalUDT As COMPDATA.TransientControlStyle)
    End Sub

    Public Sub Read_INI_GSCPreferences(ByRef LocalUDT As Optimization.OptimizationInfo)
    End Sub

#End Region

#Region " Recent files "

    Private Sub CheckLastFileList()
        If LastFile Is Nothing OrElse UBound(LastFile) < NUM_LAST_FILES Then ReDim Preserve LastFile(NUM_LAST_FILES)
    End Sub

    Private Sub Read_INI_LastFiles()
        Dim i As Integer
        CheckLastFileList()
        For i = 1 To UBound(LastFile)
            LastFile(i) = INIRead(INI_LASTFILES, "File" & ToSTR(i), "")
        Next i
    End Sub

    ''' <summary>
    ''' Puts the open project first in the recent files, moving the others down.
    ''' </summary>
    Public Sub Update_INI_LastFiles()
        Dim i, j As Integer
        CheckLastFileList()
        If Len(Trim(ProjectPathName)) = 0 Then Exit Sub
        ' Remove the project where it already is, then shift the list down by one.
        j = UBound(LastFile)
        For i = 1 To UBound(LastFile)
            If LastFile(i) = ProjectPathName Then
                j = i
                Exit For
            End If
        Next i
        For i = j To 2 Step -1
            LastFile(i) = LastFile(i - 1)
        Next i
        LastFile(1) = ProjectPathName
    End Sub

    Public Sub Write_INI_Lastfiles()
        Dim i As Integer
        CheckLastFileList()
        For i = 1 To UBound(LastFile)
            INIWrite(INI_LASTFILES, "File" & ToSTR(i), LastFile(i) & "")
        Next i
    End Sub

    ''' <summary>
    ''' Shows the recent files on the File menu; a slot with no file is hidden.
    ''' </summary>
    Public Sub Update_LastFileOnMenus()
        If EXE_Mode Then On Error Resume Next
        Dim Items() As Object = {Nothing, FORMMenus.tb_File_Previous1, FORMMenus.tb_File_Previous2, FORMMenus.tb_File_Previous3, FORMMenus.tb_File_Previous4}
        Dim i As Integer
        CheckLastFileList()
        For i = 1 To NUM_LAST_FILES
            If Len(Trim(LastFile(i))) > 0 Then
                Items(i).Text = "&" & ToSTR(i) & " " & TrimFileName(LastFile(i), 40)
                Items(i).Visible = True
            Else
                Items(i).Text = "Recent File " & ToSTR(i)
                Items(i).Visible = False
            End If
        Next i
    End Sub

#End Region

#Region " Layout "

    ''' <summary>
    ''' Puts the five primary windows where Write_INI_Layout saved them. LayoutRead tells whether
    ''' a layout was found.
    ''' </summary>
    Public Sub Read_INI_Layout()
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim AForm As Form = Nothing
        Dim Bounds As String
        Dim Parts() As String

        LayoutRead = False
        For i = 1 To 5
            Bounds = INIRead(INI_LAYOUT, "Window" & ToSTR(i), "")
            Parts = Split(Bounds, ",")
            If UBound(Parts) >= 5 Then
                AForm = Nothing
                GetPrimaryForm(i, AForm)
                If AForm IsNot Nothing Then
                    AForm.WindowState = FormWindowState.Normal
                    AForm.SetBounds(CInteger(Parts(0)), CInteger(Parts(1)), CInteger(Parts(2)), CInteger(Parts(3)))
                    AForm.WindowState = CInteger(Parts(4))
                    If CBoolean(Parts(5)) Then AForm.Show()
                    LayoutRead = True
                End If
            End If
        Next i
    End Sub

    Public Sub Write_INI_Layout()
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim AForm As Form = Nothing
        For i = 1 To 5
            AForm = Nothing
            GetPrimaryForm(i, AForm)
            If AForm IsNot Nothing Then
                With AForm.RestoreBounds
                    INIWrite(INI_LAYOUT, "Window" & ToSTR(i), ToSTR(.Left) & "," & ToSTR(.Top) & "," & ToSTR(.Width) & "," & ToSTR(.Height) & "," & ToSTR(CInt(AForm.WindowState)) & "," & CBooleanWrite(AForm.Visible))
                End With
            End If
        Next i
    End Sub

#End Region

#Region " Workspace preferences "

    ''' <summary>
    ''' Writes the workspace preferences into the model file, one "Field= value" line for each
    ''' field of COMPDATA.WorkspacePref: colours as OLE colours, symbols as character codes.
    ''' </summary>
    Public Sub SaveWorkspacePref(ByVal FileNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim Boxed As Object = COMPDATA.WorkspacePref
        For Each Field As System.Reflection.FieldInfo In GetType(COMPDATA.WorkspaceInfo).GetFields()
            PrintLine(FileNum, Field.Name & "= " & WorkspaceValueText(Field.GetValue(Boxed)))
        Next
    End Sub

    Private Function WorkspaceValueText(ByVal Value As Object) As String
        Dim i, j As Integer
        If Value Is Nothing Then Return ""
        If TypeOf Value Is Color Then Return ToSTR(ColorTranslator.ToOle(CType(Value, Color)))
        If TypeOf Value Is Font Then Return FontToString(CType(Value, Font))
        If TypeOf Value Is Boolean Then Return CBooleanWrite(CBool(Value))
        If TypeOf Value Is Char Then Return ToSTR(AscW(CChar(Value)))
        If TypeOf Value Is Single Or TypeOf Value Is Double Then Return CDecimalWrite(ToSTR(CDbl(Value)))
        If TypeOf Value Is String Then Return CStr(Value)
        If TypeOf Value Is Single(,) Then
            ' rows, columns, then the values row by row
            Dim Values As Single(,) = CType(Value, Single(,))
            Dim Text As String = ToSTR(UBound(Values, 1)) & "," & ToSTR(UBound(Values, 2))
            For i = 0 To UBound(Values, 1)
                For j = 0 To UBound(Values, 2)
                    Text = Text & "," & CDecimalWrite(ToSTR(Values(i, j)))
                Next j
            Next i
            Return Text
        End If
        Return ToSTR(CInt(Value))
    End Function

    ''' <summary>
    ''' Reads back what SaveWorkspacePref wrote; a field with no line keeps its value. ErrStr is
    ''' "" when the section held any of them.
    ''' </summary>
    Public Sub WorkspacePrefRead(ByRef LastAppNum As Integer, ByRef ErrStr As String)
        If EXE_Mode Then On Error Resume Next
        ' Held as ValueType: an Object variable would hand SetValue a copy of the box.
        Dim Boxed As ValueType = COMPDATA.WorkspacePref
        Dim NumFound As Integer
        Dim AnyFound As Boolean = False
        Dim Value As String = ""
        Dim ErrLocation As String = ""
        Dim i, j, k As Integer

        For Each Field As System.Reflection.FieldInfo In GetType(COMPDATA.WorkspaceInfo).GetFields()
            READMOD.GetInputLine(Field.Name, NumFound, Value, ErrLocation)
            If NumFound > 0 Then
                AnyFound = True
                Dim FieldType As Type = Field.FieldType
                If FieldType Is GetType(Color) Then
                    Field.SetValue(Boxed, ColorTranslator.FromOle(CInteger(Value)))
                ElseIf FieldType Is GetType(Font) Then
                    If Len(Value) > 0 Then Field.SetValue(Boxed, FontFromString(Value))
                ElseIf FieldType Is GetType(Boolean) Then
                    Field.SetValue(Boxed, CBoolean(Value))
                ElseIf FieldType Is GetType(Char) Then
                    Field.SetValue(Boxed, ChrW(CInteger(Value)))
                ElseIf FieldType Is GetType(Single) Then
                    Field.SetValue(Boxed, CSingle(Value, True))
                ElseIf FieldType Is GetType(Double) Then
                    Field.SetValue(Boxed, CDouble(Value, True))
                ElseIf FieldType Is GetType(String) Then
                    Field.SetValue(Boxed, Value)
                ElseIf FieldType Is GetType(Single(,)) Then
                    Dim Parts() As String = Split(Value, ",")
                    If UBound(Parts) >= 1 Then
                        Dim Values(CInteger(Parts(0)), CInteger(Parts(1))) As Single
                        k = 2
                        For i = 0 To UBound(Values, 1)
                            For j = 0 To UBound(Values, 2)
                                If k <= UBound(Parts) Then Values(i, j) = CSingle(Parts(k), True)
                                k = k + 1
                            Next j
                        Next i
                        Field.SetValue(Boxed, Values)
                    End If
                ElseIf FieldType.IsEnum Then
                    Field.SetValue(Boxed, [Enum].ToObject(FieldType, CInteger(Value)))
                Else
                    Field.SetValue(Boxed, Convert.ChangeType(CInteger(Value), FieldType))
                End If
            End If
        Next
        COMPDATA.WorkspacePref = CType(Boxed, COMPDATA.WorkspaceInfo)
        If AnyFound Then
            ErrStr = ""
        Else
            ErrStr = "Reading Workspace Preferences"
        End If
    End Sub

#End Region

#Region " Model file backups "

    ''' <summary>
    ''' Before a save: keeps the last GeneralPref.NumBackups versions of the model file as
    ''' name.BAK1 (newest) to name.BAKn.
    ''' </summary>
    Public Sub BackupModelFile()
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim NumBackups As Integer = COMPDATA.GeneralPref.NumBackups
        If NumBackups <= 0 Or Not FileExists(ProjectPathName) Then Exit Sub
        For i = NumBackups To 2 Step -1
            If FileExists(ProjectPathName & ".BAK" & ToSTR(i - 1)) Then
                System.IO.File.Copy(ProjectPathName & ".BAK" & ToSTR(i - 1), ProjectPathName & ".BAK" & ToSTR(i), True)
            End If
        Next i
        System.IO.File.Copy(ProjectPathName, ProjectPathName & ".BAK1", True)
    End Sub

#End Region

End Module
