' Reads the fluid, database connection, output and archive sections of one scenario from a project
' file into CScenario's parallel name/line arrays. It then rewrites entries saved by older
' application versions so they match current names and codes. The first three readers share one
' path: pick a heading from the scenario number, let NEWLoadHeadingData count the lines under it,
' size the name and line arrays to that count, fill them with ReturnLinesStored, then apply
' conversions chosen by OrigFileAppNum and OrigFileVer. The archive reader instead fetches keyed
' values one by one through GetInputLine. With Option Compare Text, every = and <> string test
' here ignores case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Partial Friend Class CScenario

    '============================================================================
    'COMMONLY USED VARIABLES - needed in all parts
    '============================================================================

    'Number of System Property (Global data/Fluid/Boundary Data) lines
    'Actual Data stored here for project...

    'Number of Output lines
    'Actual Data stored here for project...

    'Number of Database Connection lines
    'Actual Data stored here for project...

    'Number of Archive Sets to save for each scenario
    'Actual Archive sets stored for each scenario
    'Artificial transient data...
    'Extrapolation information....
    '============================================================================

#Region "Archive Scenario Options"

    ''' <summary>
    ''' Loads the fluid/system property lines for one scenario, then upgrades older files by
    ''' rewriting a fluid model code and renaming the atmospheric pressure entry.
    ''' </summary>
    Public Sub ReadScenarioFluids_Fathom(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, _
                                         ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, _
                                         ByRef ErrLocation As String)

        ' In EXE mode a failing statement is skipped and the routine runs on to the end, where
        ' ErrLocation is cleared. Otherwise an error leaves the routine with ErrLocation still
        ' naming this section for the caller.
        If EXE_Mode Then On Error Resume Next
        ErrLocation = "Scenario Fluids"

        Dim intCountPipes As Integer
        Dim tmpPosition As Integer

        Dim tmpFluidDef As String
        Dim tmpHeading As String
        Dim returnCode As Integer
        Dim FluidDenAreaModelInteger As Integer

        ' Scenario 1 is first looked up under the plain heading. Other scenarios use the tagged
        ' form built from the scenario number and Name, so scenario 3 looks for "[FLUID DATA --
        ' SCENARIO #" followed by 3, the name and "]".
        If (ScenarioNum = 1) Then tmpHeading = "[FLUID DATA]" Else tmpHeading = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        If (ScenarioNum = 1) Then
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumSysPropLines, False, False)
            ' If no lines sat under the plain heading, scenario 1 falls back to the tagged
            ' heading, so files that tag the first scenario also load.
            If (mvarNumSysPropLines = 0) Then
                tmpHeading = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, tmpHeading, mvarNumSysPropLines, False, False)
            End If
        Else
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumSysPropLines, False, False)
        End If

        ' The arrays are used from index 1 to the line count, and index 0 is left unused. With a
        ' zero count the arrays keep their earlier contents and every loop below runs zero times.
        If (mvarNumSysPropLines > 0) Then
            ReDim mvarSysPropDataName(mvarNumSysPropLines)
            ReDim mvarSysPropDataLine(mvarNumSysPropLines)
            ReturnLinesStored(mvarSysPropDataName, mvarSysPropDataLine)
        End If

        ' Only for version 5 Fathom or Mercury files: on the "FLUID 1" line, a model code of 4 in
        ' the second comma field is turned into 5.
        If (OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberMercury) And OrigFileVer = 5 Then
            For intCountPipes = 1 To mvarNumSysPropLines
                If ToUpperAFT(mvarSysPropDataName(intCountPipes)) = "FLUID 1" Then
                    tmpPosition = 1
                    ' GetStringData and GetIntegerData both advance tmpPosition past the field
                    ' they read, so these two calls must stay in this order to land on the first
                    ' and second fields.
                    Call GetStringData(mvarSysPropDataLine(intCountPipes), tmpPosition, sepTypeEnum.SepTypeComma, tmpFluidDef, returnCode, True)
                    Call GetIntegerData(mvarSysPropDataLine(intCountPipes), tmpPosition, sepTypeEnum.SepTypeComma, FluidDenAreaModelInteger, returnCode)
                    If FluidDenAreaModelInteger = 4 Then
                        ' The line is rebuilt as the first field, a comma, the digit 5, and the
                        ' remainder RightX returns for tmpPosition - 2. No separator is added
                        ' after the 5, so that remainder has to carry its own leading comma.
                        mvarSysPropDataLine(intCountPipes) = RightX(mvarSysPropDataLine(intCountPipes), tmpPosition - 2)
                        mvarSysPropDataLine(intCountPipes) = tmpFluidDef & "," & ToSTR(5) & mvarSysPropDataLine(intCountPipes)
                    End If
                End If
            Next intCountPipes
        End If
        ' The rename of "ATMOSPHERIC PRESSURE" to "AMBIENT PRESSURE" uses a different version
        ' cutoff per product: below 8 for Fathom/Mercury, below 5 for Arrow/Titan and for Impulse.
        ' A version 5 Fathom file therefore gets both the fluid code change above and this rename.
        If (OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberMercury) And OrigFileVer < 8 Then
            For intCountPipes = 1 To mvarNumSysPropLines
                If ToUpperAFT(mvarSysPropDataName(intCountPipes)) = "ATMOSPHERIC PRESSURE" Then
                    mvarSysPropDataName(intCountPipes) = "AMBIENT PRESSURE"
                End If
            Next intCountPipes
        ElseIf (OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberTitan) And OrigFileVer < 5 Then
            For intCountPipes = 1 To mvarNumSysPropLines
                If ToUpperAFT(mvarSysPropDataName(intCountPipes)) = "ATMOSPHERIC PRESSURE" Then
                    mvarSysPropDataName(intCountPipes) = "AMBIENT PRESSURE"
                End If
            Next intCountPipes
        ElseIf OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer < 5 Then
            For intCountPipes = 1 To mvarNumSysPropLines
                If ToUpperAFT(mvarSysPropDataName(intCountPipes)) = "ATMOSPHERIC PRESSURE" Then
                    mvarSysPropDataName(intCountPipes) = "AMBIENT PRESSURE"
                End If
            Next intCountPipes
        End If

        ' Cleared only on a normal finish, so a non-empty ErrLocation tells the caller this
        ' section stopped part way.
        ErrLocation = ""
    End Sub

    ''' <summary>
    ''' Loads the scenario's database connection lines. For Mercury and Titan files up to version 7,
    ''' it also converts connections that point at the default internal database, rewriting the
    ''' referenced data file and each connection string.
    ''' </summary>
    Public Sub ReadScenarioDBConnections(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, _
                                         ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, _
                                         ByRef ErrLocation As String)

        Dim DBObject As CDatabaseObject
        Dim strINIFile As String
        Dim retVal As Integer
        Dim tmpFluidDef As String
        Dim SourceFluid As String
        Dim SourceRoughness As String
        Dim SourceCostTable As String
        Dim RoughnessName As String
        Dim CostTableName As String
        Dim returnCode As Integer
        Dim InputOK As Boolean
        Dim IOtag As Integer
        Dim tmpPosition As Integer
        Dim CostCounter1 As Integer
        Dim NumPipeMaterials As Integer
        Dim inputIDNum As Integer
        Dim tmpInputFNum As Integer
        Dim tmpOutputFNum As Integer
        Dim tmpDataLine As String
        Dim tmpStr As String
        Dim DatabasesConverted As Boolean
        Dim tmpHeading As String
        Dim MatInfo As New System.Text.StringBuilder(128)

        If EXE_Mode Then On Error Resume Next
        ErrLocation = "Scenario Database Connections"

        ' Same heading choice and scenario 1 fallback as the fluid reader, here for the database
        ' connection section.
        If (ScenarioNum = 1) Then tmpHeading = "[DATABASE CONNECTIONS]" Else tmpHeading = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        If (ScenarioNum = 1) Then
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumDBConnectionLines, False, False)
            If (mvarNumDBConnectionLines = 0) Then
                tmpHeading = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, tmpHeading, mvarNumDBConnectionLines, False, False)
            End If
        Else
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumDBConnectionLines, False, False)
        End If

        ' Fills mvarDBConnectionName/mvarDBConnectionLine from index 1. A zero count leaves the
        ' previous arrays in place.
        If (mvarNumDBConnectionLines > 0) Then
            ReDim mvarDBConnectionName(mvarNumDBConnectionLines)
            ReDim mvarDBConnectionLine(mvarNumDBConnectionLines)
            ReturnLinesStored(mvarDBConnectionName, mvarDBConnectionLine)
        End If

        ' The conversion below runs only for Mercury or Titan files saved at version 7 or earlier.
        If (OrigFileAppNum = appNumbers.appNumberMercury Or OrigFileAppNum = appNumbers.appNumberTitan) And OrigFileVer <= 7 Then

            For inputIDNum = 1 To mvarNumDBConnectionLines
                ' The "NUMBER OF DATABASES" line is a count, not a connection, so it is not parsed
                ' as one.
                If ToUpperAFT(mvarDBConnectionName(inputIDNum)) <> "NUMBER OF DATABASES" Then
                    DBObject = New CDatabaseObject
                    With DBObject
                        .ParseDBInfo(mvarDBConnectionLine(inputIDNum), "")
                        ' A connection is converted only when IsDBFieldConnected(12) is true and
                        ' its parent description is exactly the default internal database text.
                        ' Any other connection keeps its stored line untouched.
                        If .IsDBFieldConnected(12) Then
                            If DBObject.DBParentDesc = "AFT DEFAULT INTERNAL DATABASE" Then
                                ' The INI path is built from the project folder plus the
                                ' connection's file name, while FileExists checks
                                ' DBObject.FileName as stored.
                                strINIFile = GetFolderPathOnly(ProjectPathName) & "\" & DBObject.FileName
                                If FileExists(DBObject.FileName) Then
                                    ' Reads EngDataDescription from the GENERAL section, falling
                                    ' back to "NONE". MatInfo's 128-character capacity caps how
                                    ' much of the value is returned.
                                    retVal = GetPrivateProfileString("GENERAL", "EngDataDescription", "NONE", MatInfo, MatInfo.Capacity, strINIFile)
                                    If MatInfo.ToString().Trim() = "AFT DEFAULT INTERNAL DATABASE" Then
                                        ' FreeFile is called again only after the first FileOpen,
                                        ' so the output gets a different file number than the
                                        ' input.
                                        tmpInputFNum = FreeFile()
                                        Call FileOpen(tmpInputFNum, DBObject.FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
                                        tmpOutputFNum = FreeFile()
                                        Call FileOpen(tmpOutputFNum, DBObject.FileName & "-new", OpenMode.Output)
                                        'Search for the [PIPE COST DATA] table
                                        InputOK = False
                                        tmpDataLine = ""
                                        ' Copies every line, trimmed, into the "-new" file up to
                                        ' and including the "[PIPE COST DATA]" header. If the
                                        ' header is never found, the whole file is copied and no
                                        ' material lines are converted, yet the INI update and
                                        ' file swap below still run.
                                        Do While (tmpDataLine <> "[PIPE COST DATA]" And Not EOF(tmpInputFNum))
                                            tmpDataLine = LineInput(tmpInputFNum)
                                            tmpDataLine = Trim(tmpDataLine)
                                            PrintLine(tmpOutputFNum, tmpDataLine)
                                        Loop
                                        If tmpDataLine = "[PIPE COST DATA]" Then
                                            InputOK = True
                                            ' The line after the header is written out whole. Its
                                            ' first 8 characters are then dropped and the rest
                                            ' parsed as the number of material lines; for example,
                                            ' 8 label characters followed by 12 gives
                                            ' NumPipeMaterials = 12.
                                            tmpDataLine = LineInput(tmpInputFNum)
                                            tmpDataLine = Trim(tmpDataLine)
                                            PrintLine(tmpOutputFNum, tmpDataLine)
                                            tmpDataLine = tmpDataLine.Substring(8)
                                            NumPipeMaterials = CInteger(tmpDataLine, False)
                                            DatabasesConverted = False
                                            ' Each material line is read as tag, fluid, roughness
                                            ' and cost table. Unlike the header lines, material
                                            ' lines are written back untrimmed unless the fluid
                                            ' name changes.
                                            For CostCounter1 = 1 To NumPipeMaterials
                                                tmpDataLine = LineInput(tmpInputFNum)
                                                tmpPosition = 1
                                                Call GetIntegerData(tmpDataLine, tmpPosition, sepTypeEnum.SepTypeComma, IOtag, returnCode)
                                                Call GetStringData(tmpDataLine, tmpPosition, sepTypeEnum.SepTypeComma, SourceFluid, returnCode, True)
                                                Call GetStringData(tmpDataLine, tmpPosition, sepTypeEnum.SepTypeComma, SourceRoughness, returnCode, True)
                                                Call GetStringData(tmpDataLine, tmpPosition, sepTypeEnum.SepTypeComma, SourceCostTable, returnCode, True)
                                                tmpStr = tmpDataLine
                                                tmpFluidDef = SourceFluid
                                                RoughnessName = SourceRoughness
                                                CostTableName = SourceCostTable
                                                ' ConvertOldAFTMaterial works on copies, so
                                                ' SourceFluid still holds the original name for the
                                                ' comparison that follows.
                                                Call ConvertOldAFTMaterial(tmpFluidDef, RoughnessName, CostTableName)
                                                ' A rebuilt line holds the tag, the three converted
                                                ' names trimmed, then everything from tmpPosition
                                                ' on. Substring takes a 0-based index, so
                                                ' tmpPosition - 1 maps the 1-based position onto it;
                                                ' for example, position 9 becomes index 8.
                                                If tmpFluidDef <> SourceFluid Then
                                                    tmpStr = IOtag.ToString
                                                    tmpStr = tmpStr & "," & Trim(tmpFluidDef)
                                                    tmpStr = tmpStr & "," & Trim(RoughnessName)
                                                    tmpStr = tmpStr & "," & Trim(CostTableName)
                                                    tmpStr = tmpStr & "," & tmpDataLine.Substring(tmpPosition - 1)
                                                End If
                                                PrintLine(tmpOutputFNum, tmpStr)
                                                ' The flag makes the parent connection reset only
                                                ' once per database file, using the first material's
                                                ' converted fluid name plus ".dat".
                                                If DatabasesConverted = False Then
                                                    DBObject.ResetParentConnectionOnConvert(tmpFluidDef & ".dat", tmpFluidDef)
                                                    DatabasesConverted = True
                                                End If
                                            Next CostCounter1
                                        End If
                                        ' Both files must be closed before the INI writes and the
                                        ' file copies touch them.
                                        FileClose(tmpInputFNum)
                                        FileClose(tmpOutputFNum)
                                        ' Writes the parent file name and description into the
                                        ' GENERAL section of the new file, so the rewritten
                                        ' database names its new parent.
                                        strINIFile = GetFolderPathOnly(ProjectPathName) & "\" & DBObject.FileName & "-new"
                                        retVal = WritePrivateProfileString("GENERAL", "EngDataFileName", DBObject.DBParentFileName, strINIFile)
                                        retVal = WritePrivateProfileString("GENERAL", "EngDataDescription", DBObject.DBParentDesc, strINIFile)
                                        ' The original is copied to "-old" before it is deleted,
                                        ' and only then is the new file copied over the original
                                        ' name; the "-new" file is left on disk.
                                        FileCopy(DBObject.FileName, DBObject.FileName & "-old")
                                        Kill(DBObject.FileName)
                                        FileCopy(DBObject.FileName & "-new", DBObject.FileName)
                                    End If
                                Else
                                    ' When the file is not found, the description is still looked
                                    ' up at the INI path. Any value other than the "NONE" default
                                    ' resets the parent connection to that description plus
                                    ' ".dat".
                                    retVal = GetPrivateProfileString("GENERAL", "EngDataDescription", "NONE", MatInfo, MatInfo.Capacity, strINIFile)
                                    If MatInfo.ToString().Trim() <> "NONE" Then
                                        DBObject.ResetParentConnectionOnConvert(MatInfo.ToString.Trim & ".dat", MatInfo.ToString().Trim())
                                    End If
                                End If
                                ' Each connection that passed both checks is re-serialised from
                                ' DBObject, so the stored line reflects any parent reset whether
                                ' or not the data file was rewritten.
                                mvarDBConnectionLine(inputIDNum) = DBObject.BuildDBString()
                            End If
                        End If
                    End With 'end of "with DBObject"
                    ' The object is released so each connection line starts from a fresh
                    ' CDatabaseObject.
                    DBObject = Nothing
                End If 'if not heading because heading is below
            Next inputIDNum

        End If 'Mercury code for databases

        ErrLocation = ""
    End Sub

    ''' <summary>
    ''' Loads the scenario's output control lines and upgrades older files by renumbering column
    ''' codes in report order lists and renaming summary entries.
    ''' </summary>
    Public Sub ReadScenarioOutput(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, _
                                  ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, _
                                  ByRef ErrLocation As String)

        If EXE_Mode Then On Error Resume Next
        ErrLocation = "Scenario Output Control"

        Dim intCountOutputLines As Integer
        Dim InitialValue1 As Integer
        Dim tmpString As String
        Dim tmpDataIntegerValue As Integer
        Dim returnCode As Integer
        Dim tmpHeading As String

        ' Scenario 1 first uses the section header that the first database object supplies, then
        ' falls back to the tagged "[OUTPUT -- SCENARIO #n -- Name]" heading if nothing was found.
        If (ScenarioNum = 1) Then
            tmpHeading = COMPDATA.DatabaseObj(1).GetDBSectionHeader(4, False)
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumOutputLines, False, False)
            If (mvarNumOutputLines = 0) Then
                tmpHeading = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, tmpHeading, mvarNumOutputLines, False, False)
            End If
        Else
            tmpHeading = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, tmpHeading, mvarNumOutputLines, False, False)
        End If

        ' Lines fill indices 1 to mvarNumOutputLines. A zero count leaves earlier arrays in place
        ' and skips all conversions.
        If (mvarNumOutputLines > 0) Then
            ReDim mvarOutputDataName(mvarNumOutputLines)
            ReDim mvarOutputDataLine(mvarNumOutputLines)
            ReturnLinesStored(mvarOutputDataName, mvarOutputDataLine)
        End If

        ' For Fathom/Mercury up to version 6, the "COST REPORT ORDER" list is remapped code by
        ' code. Codes 1 and 2 are kept, 3 to 10 gain 7, 11 to 14 gain 9, and any other code is
        ' dropped. For example, "1,3,11,15" becomes "1,10,20".
        If (OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberMercury) And OrigFileVer <= 6 Then
            For intCountOutputLines = 1 To mvarNumOutputLines
                If ToUpperAFT(mvarOutputDataName(intCountOutputLines)) = "COST REPORT ORDER" Then
                    tmpString = ""
                    InitialValue1 = 1
                    Do
                        Call GetIntegerData(mvarOutputDataLine(intCountOutputLines), InitialValue1, sepTypeEnum.SepTypeComma, tmpDataIntegerValue, returnCode)
                        ' Reading stops at the first nonzero returnCode, so the Loop Until test
                        ' after the Select is never what ends the loop.
                        If (returnCode <> 0) Then Exit Do
                        Select Case tmpDataIntegerValue
                            Case 1
                                'data fractions (same)
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue) & ","
                            Case 2
                                'data coefficients (same)
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue) & ","
                            Case 3
                                'costs of material valves
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 4
                                'costs of material pipes
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 5
                                'costs of material elbows
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 6
                                'costs of material tees
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 7
                                'costs of material branches
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 8
                                'costs of material pipe reducers
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 9
                                'costs of material pipe expanders
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 10
                                'costs of material pumps
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 7) & ","
                            Case 11
                                'costs of material orifice plate
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 9) & ","
                            Case 12
                                'costs of material orifice ring
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 9) & ","
                            Case 13
                                'costs of material orifice flange
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 9) & ","
                            Case 14
                                'costs of material orifice pipe
                                tmpString = tmpString & ToSTR(tmpDataIntegerValue + 9) & ","
                        End Select
                    Loop Until (returnCode)
                    ' Removes the trailing comma left by the last appended code. An empty result
                    ' stays empty and replaces the stored line.
                    If Len(tmpString) > 0 Then tmpString = Left(tmpString, Len(tmpString) - 1)
                    mvarOutputDataLine(intCountOutputLines) = tmpString
                End If
            Next intCountOutputLines
        End If

        ' Fathom/Mercury files up to version 7: "Reservoir Summary Order" is matched anywhere in
        ' the upper-cased name and replaced with "Tank Summary Order".
        If (OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberMercury) And OrigFileVer <= 7 Then
            For intCountOutputLines = 1 To mvarNumOutputLines
                If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Reservoir Summary Order")) > 0 Then
                    tmpString = ReplaceStringWithString(mvarOutputDataName(intCountOutputLines), "Reservoir Summary Order", "Tank Summary Order", False)
                    mvarOutputDataName(intCountOutputLines) = tmpString
                End If
            Next intCountOutputLines
        End If

        ' Arrow/Titan files up to version 4. The version 2 and version 3 blocks apply only to
        ' those exact versions, while the Compressor rename further down applies to every version
        ' in the range.
        If (OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberTitan) And OrigFileVer <= 4 Then
            ' Version 2 files: the word "Fraction" in the value of any "Data Units" line is
            ' replaced with "Decimal".
            If OrigFileVer = 2 Then
                For intCountOutputLines = 1 To mvarNumOutputLines
                    If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Data Units")) > 0 Then
                        tmpString = mvarOutputDataLine(intCountOutputLines)
                        tmpString = ReplaceStringWithString(tmpString, "Fraction", "Decimal", False)
                        mvarOutputDataLine(intCountOutputLines) = tmpString
                    End If
                Next intCountOutputLines
            End If

            ' Version 3 files: column codes in three summary order lists are renumbered by plain
            ' substring replacement.
            If OrigFileVer = 3 Then
                For intCountOutputLines = 1 To mvarNumOutputLines
                    If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Valve Summary Order")) > 0 Then
                        tmpString = mvarOutputDataLine(intCountOutputLines)
                        ' The replacements run from the highest code down, so a new value is never
                        ' hit by a later replacement. For example, "13,15,17" becomes "13,15,21",
                        ' then "13,19,21", then "17,19,21". Running 13→17 first would turn it into
                        ' 21 as well.
                        tmpString = ReplaceStringWithString(tmpString, "17", "21", False)
                        tmpString = ReplaceStringWithString(tmpString, "16", "20", False)
                        tmpString = ReplaceStringWithString(tmpString, "15", "19", False)
                        tmpString = ReplaceStringWithString(tmpString, "14", "18", False)
                        tmpString = ReplaceStringWithString(tmpString, "13", "17", False)
                        mvarOutputDataLine(intCountOutputLines) = tmpString
                    End If

                    If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Compressor Summary Order")) > 0 Then
                        tmpString = mvarOutputDataLine(intCountOutputLines)
                        ' Compressor codes map 27→31, 26→29, 25→35, 24→34, 23→33 and 22→32. No
                        ' later step replaces any of the new values, so the order keeps each code
                        ' to one rewrite.
                        tmpString = ReplaceStringWithString(tmpString, "27", "31", False)
                        tmpString = ReplaceStringWithString(tmpString, "26", "29", False)
                        tmpString = ReplaceStringWithString(tmpString, "25", "35", False)
                        tmpString = ReplaceStringWithString(tmpString, "24", "34", False)
                        tmpString = ReplaceStringWithString(tmpString, "23", "33", False)
                        tmpString = ReplaceStringWithString(tmpString, "22", "32", False)
                        mvarOutputDataLine(intCountOutputLines) = tmpString
                    End If

                    If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Hex Summary Order")) > 0 Then
                        tmpString = mvarOutputDataLine(intCountOutputLines)
                        ' Hex codes map 13→22, 12→14, 10→20, 11→21 and 9→19. A 9 is matched only
                        ' after a comma so it does not hit digits elsewhere, and a leading "9," is
                        ' handled on its own. For example, "9,10,13" becomes "9,10,22", then
                        ' "9,20,22", then "19,20,22".
                        tmpString = ReplaceStringWithString(tmpString, "13", "22", False)
                        tmpString = ReplaceStringWithString(tmpString, "12", "14", False)
                        tmpString = ReplaceStringWithString(tmpString, "10", "20", False)
                        tmpString = ReplaceStringWithString(tmpString, "11", "21", False)
                        tmpString = ReplaceStringWithString(tmpString, ",9", ",19", False)
                        If Left(tmpString, 2) = "9," Then tmpString = "19," & Right(tmpString, Len(tmpString) - 2)
                        mvarOutputDataLine(intCountOutputLines) = tmpString
                    End If
                Next intCountOutputLines
            End If

            ' Runs after the version 3 block, which still looks for "Compressor Summary Order".
            ' Renaming first would hide those lines from their renumbering.
            For intCountOutputLines = 1 To mvarNumOutputLines
                If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Compressor Summary Order")) > 0 Then
                    tmpString = ReplaceStringWithString(mvarOutputDataName(intCountOutputLines), "Compressor Summary Order", "Pump Summary Order", False)
                    mvarOutputDataName(intCountOutputLines) = tmpString
                End If
            Next intCountOutputLines
        End If

        ' For Mercury and Titan files of every version, "Optimization" in any output name becomes
        ' "Sizing". Both the mixed-case and upper-case spellings are replaced, so either stored
        ' form is converted.
        If OrigFileAppNum = appNumbers.appNumberMercury Or OrigFileAppNum = appNumbers.appNumberTitan Then
            For intCountOutputLines = 1 To mvarNumOutputLines
                If InStr(ToUpperAFT(mvarOutputDataName(intCountOutputLines)), ToUpperAFT("Optimization")) > 0 Then
                    tmpString = ReplaceStringWithString(mvarOutputDataName(intCountOutputLines), "Optimization", "Sizing", False)
                    tmpString = ReplaceStringWithString(tmpString, "OPTIMIZATION", "SIZING", False)
                    mvarOutputDataName(intCountOutputLines) = tmpString
                End If
            Next intCountOutputLines
        End If

        ' Cleared only on a normal finish, leaving "Scenario Output Control" in place if an error
        ' stopped the routine early.
        ErrLocation = ""
    End Sub

    ''' <summary>
    ''' Reads the archive set count and, for each set, its general data, special valve and, when
    ''' enabled, transient extrapolation and sizing data lines, all through GetInputLine keys.
    ''' </summary>
    Public Sub ReadScenarioArchiveInfo(ByRef ErrLocation As String)

        Dim ArchiveCounter As Integer
        Dim returnCode As Integer
        Dim ErrorLevel As Integer
        Dim tmpStr As String

        ErrLocation = ""

        'The sets have to be associated with the scenario because that is where they
        'are written to, and you have to be able to map the general data output sets
        'with their corresponding text.

        returnCode = 0
        ' A positive returnCode is taken to mean the key was found. Only then is the count
        ' replaced, so an absent key leaves mvarNumArchiveSets at its earlier value.
        GetInputLine("NumberOfArchiveSets", returnCode, tmpStr, ErrLocation)
        If returnCode = 0 And ErrorLevel <> 0 Then
            Exit Sub
        End If
        If returnCode > 0 Then
            mvarNumArchiveSets = CInteger(tmpStr, False)
        End If

        ' ReDim without Preserve clears all archive arrays. The two transient message arrays are
        ' two-dimensional with a second bound of 1.
        If mvarNumArchiveSets > 0 Then
            ReDim mvarGeneralDataArchive(mvarNumArchiveSets)
            ReDim mvarSpecialValveChange(mvarNumArchiveSets)
            ReDim mvarGenOptDataArchive(mvarNumArchiveSets)
            ReDim mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
            ReDim mvarTransientMessageArchive(mvarNumArchiveSets, 1)
            ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, 1)
            ReDim mvarArtificialTransientArchive(mvarNumArchiveSets)
            ReDim mvarTransientJctExtrapolation(mvarNumArchiveSets)
        Else
            'If there are no archive sets, transient and steady state are requied and general are not allowed
            'Sort of the defaults...initialize
            ReDim mvarGeneralDataArchive(1)
            ' With no sets, every array is still sized to 1 so later code can index set 1 without
            ' a bounds error.
            ReDim mvarSpecialValveChange(1)
            ReDim mvarGenOptDataArchive(1)
            ReDim mvarTransientMessageArchiveNumber(1)
            ReDim mvarTransientMessageArchive(1, 1)
            ReDim mvarTransientMessageArchiveJctTag(1, 1)
            ReDim mvarArtificialTransientArchive(1)
            ReDim mvarTransientJctExtrapolation(1)
        End If

        'The dimensions of these data have to be set based on whichever are turned on.....
        For ArchiveCounter = 1 To mvarNumArchiveSets
            'The missing sets return a 0 condition here,
            'otherwise reading program-created projects causes problems...
            GetInputLine("GeneralData " & ToSTR(ArchiveCounter), returnCode, tmpStr, ErrLocation)
            ' Keys are the label, a space and the set number, as in "GeneralData 2", read for sets
            ' 1 to mvarNumArchiveSets.
            If returnCode = 0 And ErrorLevel <> 0 Then
                Exit For
            End If
            ' The value is trimmed before storing. A set with no entry keeps the empty slot left
            ' by the ReDim above.
            If returnCode > 0 Then
                'The labels are based on the vector number..
                mvarGeneralDataArchive(ArchiveCounter) = Trim(tmpStr)
            End If

            GetInputLine("SpecialValve " & ToSTR(ArchiveCounter), returnCode, tmpStr, ErrLocation)
            If returnCode = 0 And ErrorLevel <> 0 Then
                Exit For
            End If
            ' Same rule for the "SpecialValve n" key: the value is stored trimmed only when the
            ' key is found.
            If returnCode > 0 Then mvarSpecialValveChange(ArchiveCounter) = Trim(tmpStr)

            ' Extrapolation entries are read only when XTS is enabled and the analysis type is
            ' transient XTS. Otherwise these slots stay as the ReDim left them.
            If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                GetInputLine("TransientJctExtrapolation " & ToSTR(ArchiveCounter), returnCode, tmpStr, ErrLocation)
                If returnCode = 0 And ErrorLevel <> 0 Then
                    Exit For
                ElseIf returnCode > 0 Then
                    mvarTransientJctExtrapolation(ArchiveCounter) = Trim(tmpStr)
                Else
                    ' A missing extrapolation key stores an empty string and clears ErrLocation,
                    ' so an absent optional key is not reported as an error location.
                    mvarTransientJctExtrapolation(ArchiveCounter) = ""
                    ErrLocation = ""
                End If
            End If
            ' "GenOptData n" is read only when automated sizing is used in any scenario. A missing
            ' key is handled like the extrapolation key: an empty string is stored and ErrLocation
            ' is cleared.
            If IsAutomatedSizingUsedAny() Then  'If optimization is enabled or automated sizing is enabled in any scenario
                GetInputLine("GenOptData " & ToSTR(ArchiveCounter), returnCode, tmpStr, ErrLocation)
                If returnCode = 0 And ErrorLevel <> 0 Then
                    Exit For
                ElseIf returnCode > 0 Then
                    mvarGenOptDataArchive(ArchiveCounter) = Trim(tmpStr)
                Else
                    mvarGenOptDataArchive(ArchiveCounter) = ""
                    ErrLocation = ""
                End If
            End If
        Next
        '------------------------------------------------------------
        '----- Archive Sets since those are saved by default.........
        '------------------------------------------------------------

    End Sub

#End Region

End Class
