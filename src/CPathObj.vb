Option Compare Text
Imports System.Collections.Generic
Imports System.IO

Friend Class CPathObj

    'Data type used to store path file keywords and information used to
    'locate a specific file.  A path list will NOT contain the filename,
    'and will terminate with a "\".

    Public Enum pathtypeEnum
        pathtypeToken
        pathtypeUserData
        pathtypeDBLib
        pathtypeLocalDBConnect 'not used, 8/03
        pathtypeInternalDB     'not used, 8/03
        pathtypeINIFile
        pathtypeCustomTB
        pathtypeAppNetKey
        pathtypeChemPakNetKey
        pathtypeChemPakData
        pathtypeChemPak  'for all other files
        pathtypeOldINIFile
        pathtypeInternalTB
        pathtypeEXE
        pathtypeCrypKey
        pathtypeUsageLog
        pathtypeOldUserDB    'not used, 8/03
        pathtypeJalbeliaDLL
        ''' <summary>
        ''' Members are numbered from 0, so pathtypeJalbeliaDLL is also 17 and pathtypeMax
        ''' shares its value. A member added before it shifts the others and needs pathtypeMax
        ''' raised.
        ''' </summary>
        pathtypeMax = 17
    End Enum

    'EXTERNAL PATH KEY WORD - THIS IS THE PATH THE USER WILL SPECIFY
    '"FILE=" & FILEKEYWORD & FILENAME"  'EXTERNAL PATH WORD
    Public FileKeyWord As String

    'FILENAME - PROGRAMMATIC INFO, PATH OBJECT IS INDIVIDUALLY DESIGNED TO
    'SUPPORT ONE FILE NAME
    Public FileName As String

    'DEFAULT PATH - PROGRAMMER SUPPLIED, NOT-SUPPORTED BY USER INPUT CHANGES
    'FILE OUTPUT PATH - PROGRAMMER AND USER SUPPLIED,ABLE TO SUPPORT USER CHANGES
    'WARNING - FILES USED ONLY IN "READ" MODE CANNOT SUPPORT USER INPUT
    'CHANGES.  A COMMON USAGE IS SHOWN IN GE_SaveParams/GE_DoubleClickParams.
    'KEY FILES, SUCH AS .TXT FILES CONTAINING THE PREV PATH MUST BE SET AS
    '"OUTPUT" ONLY, BUT TOKEN LOADING WILL USE THIS OBJ AS "READ ONLY",
    'PROGRAM MUST ADD THE USER PATH INFO "WRITE" MODE TO "READ" MODE LIST.
    Public DefaultPath As String
    ''' <summary>
    ''' Comma-separated folder list, searched left to right, with the first entry as number 1.
    ''' Entries are trimmed, and one starting with "." is taken relative to the program folder.
    ''' </summary>
    Public FullPathString As String        'CHANGEABLE LIST OF PATHS
    Private mvarCurrentPath As String        'CONTAINS THE LATEST PATH WHERE FILE WAS FOUND.

    Private mvarPathIndex As Integer         'CONTAINS THE LATEST INDEX TO FILE
    ''' <summary>
    ''' File number for trace lines; 0 keeps tracing off.
    ''' </summary>
    Public DebugFileNum As Integer
    Public ReadOnly Property CurrentPath() As String
        Get

            'USED TO RETURN PATH INFO TO THE USER IN USERSPEC DIALOGS
            CurrentPath = Trim(mvarCurrentPath)

        End Get
    End Property

    Public ReadOnly Property FileNameAndPath() As String
        Get

            If Len(mvarCurrentPath) = 0 Then
                'APPEARS THAT NO PATH HAS BEEN FOUND SO FAR, JUST RETURN FILENAME
                FileNameAndPath = FileName
            ElseIf Right(mvarCurrentPath, 1) = "\" Then
                'PATH ALREADY ENDS IN "\"
                FileNameAndPath = mvarCurrentPath & Trim(FileName)

            Else
                FileNameAndPath = mvarCurrentPath & "\" & Trim(FileName)

            End If

        End Get
    End Property

    ''' <summary>
    ''' Counts commas plus one for a non-empty list: "A,B,C" gives 3 and an empty list gives 0.
    ''' A trailing comma adds nothing, so "A,B," gives 2.
    ''' </summary>
    Public ReadOnly Property NumPaths() As Integer
        Get
            Dim temp As Integer
            Dim i As Integer
            If EXE_Mode Then On Error Resume Next

            'RETURN THE # OF PATHS BEING SEARCHED
            temp = 0
            i = 0
            While i + 1 <= Len(FullPathString)
                i = InStr((i + 1), FullPathString, ",", CompareMethod.Text)
                temp = temp + 1
                If i = 0 Then i = Len(FullPathString)
            End While
            NumPaths = temp

        End Get
    End Property

    Public ReadOnly Property PathIndex() As Integer
        Get

            'THIS FUNCTION IS USED TO OBTAIN THE INDEX OF THE CURRENT PATH
            PathIndex = mvarPathIndex
        End Get
    End Property

    ''' <summary>
    ''' Returns the 1-based index of the first folder, from StartingIndex on, that holds
    ''' FileName. It returns 0 when only DefaultPath holds it and -1 when neither does. A
    ''' StartingIndex below 1 skips the list and goes straight to DefaultPath.
    ''' </summary>
    Function FindPathToFile(Optional ByRef StartingIndex As Integer = 1, Optional ByRef AllowNonExistentFile As Boolean = False) As Integer
        If EXE_Mode Then On Error Resume Next


        Dim CheckPath As String
        Dim ErrNum As Integer
        Dim POTempIndex As Integer
        Dim FullFile As String
        Dim CurrentDirectory As String

        If FullPathString = "" Then
            'IF NO PATHS FOR FILE, TREAT AS AN ERROR
            POTempIndex = -1
            If (DebugTokens And DebugFileNum > 0) Then
                PrintLine(DebugFileNum, "  No path specified, using default")
            End If

        Else
            POTempIndex = StartingIndex - 1

            'NOT THE RECOMMENDED WAY TO CODE, POTEMPINDEX IS BEING MODIFIED AT BOTH
            'THE TOP AND THE BOTTOM OF THE LOOP
            Do
                POTempIndex = POTempIndex + 1
                'FIND THE "PATH" INDICATED BY THE PATH INDEX #
                CheckPath = GetPath(POTempIndex)

                ' An empty entry means the list is used up; -1 ends the loop and hands the
                ' search to DefaultPath.
                If CheckPath = "" Then
                    'IF NO PATH EXISTS, RETURN NO SUCH FILE TO USER WITH THIS INDEX#
                    POTempIndex = -1

                    If (DebugTokens And DebugFileNum > 0) Then
                        PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                        PrintLine(DebugFileNum, "  No more paths specified")
                    End If

                Else
                    'IF THE PATH IS NOT EMPTY, THAT IS, THERE IS A PATH AVAILABLE,
                    'CHECK TO SEE IF IT EXISTS, AND CAN HOLD THE FILENAME.

                    If Right(CheckPath, 1) = "\" Then
                        FullFile = CheckPath & FileName
                    Else
                        FullFile = CheckPath & "\" & FileName
                    End If

                    'when saving an entire model to file it is possible for the tkn to be
                    'placed a directory that doesn't exist yet.  For these cases, we
                    'return the full path anyway so the process model object can create it.
                    If FileExists(FullFile) Then
                        If (DebugTokens And DebugFileNum > 0) Then
                            PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                            PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                            PrintLine(DebugFileNum, "  Path OK     = " & FullFile)
                        End If
                        Exit Do

                    ElseIf AllowNonExistentFile Then

                        ' With AllowNonExistentFile, a folder that exists is accepted even
                        ' without the file, so the caller can create it there. The working
                        ' directory is saved and put back, leaving the caller's directory as
                        ' it was.
                        CurrentDirectory = CurDir()

                        ErrNum = 0
                        If Directory.Exists(CheckPath) Then
                            Environment.CurrentDirectory = CheckPath
                        Else
                            ErrNum = 1
                        End If

                        If ErrNum <> 0 Then
                            If (DebugTokens And DebugFileNum > 0) Then
                                PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                                PrintLine(DebugFileNum, "  POCheckPath does not exist to allow non-existent file creation.")
                                PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                                PrintLine(DebugFileNum, "  Path not found: " & FullFile)
                            End If
                        Else
                            ErrNum = 0
                            Environment.CurrentDirectory = CurrentDirectory

                            If (DebugTokens And DebugFileNum > 0) Then
                                PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                                PrintLine(DebugFileNum, "  POCheckPath exists, file will be created as needed.")
                                PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                                PrintLine(DebugFileNum, "  Path OK     = " & FullFile)
                            End If
                            Exit Do
                        End If

                    Else
                        If (DebugTokens And DebugFileNum > 0) Then
                            PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                            PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                            PrintLine(DebugFileNum, "  Path not found: " & FullFile)
                            PrintLine(DebugFileNum, "  File Found  = No")
                        End If
                    End If
                End If
            Loop While POTempIndex > 0

        End If


        ' DefaultPath is accepted only if the file is really there; AllowNonExistentFile does
        ' not apply to it.
        If POTempIndex < 0 Then

            If Right(DefaultPath, 1) = "\" Then
                FullFile = DefaultPath & FileName
            Else
                FullFile = DefaultPath & "\" & FileName
            End If

            If FileExists(FullFile) Then
                CheckPath = DefaultPath
                POTempIndex = 0

                If (DebugTokens And DebugFileNum > 0) Then
                    PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                    PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                    PrintLine(DebugFileNum, "  Def Path OK = " & FullFile)
                End If

            Else
                If (DebugTokens And DebugFileNum > 0) Then
                    PrintLine(DebugFileNum, "  POTempIndex = " & POTempIndex)
                    PrintLine(DebugFileNum, "  POCheckPath = " & CheckPath)
                    PrintLine(DebugFileNum, "  Def Path not found: " & FullFile)
                End If
            End If
        End If

        ' On -1 the last found path is kept, so CurrentPath and FileNameAndPath still show the
        ' previous success while PathIndex reads -1.
        If POTempIndex >= 0 Then
            mvarCurrentPath = CheckPath
            mvarPathIndex = POTempIndex
        ElseIf POTempIndex = -1 Then
            ''NOT RECOMMENDED
            mvarPathIndex = POTempIndex
        End If
        FindPathToFile = POTempIndex

    End Function
    ''' <summary>
    ''' PathNum is 1-based. A value of 0 or less gives no path, and so does a number past the
    ''' last entry.
    ''' </summary>
    Private Function GetPath(ByRef PathNum As Integer) As String
        If EXE_Mode Then On Error Resume Next


        'GET IT, EXTRACT THE INDICATED PATH FROM THE PATH LIST STRING
        'CALLED BY FindPathToFile
        Dim i As Integer
        Dim LIndex As Integer
        Dim RIndex As Integer
        Dim LoopCount As Integer
        Dim temp As String

        If FullPathString = "" Then
            GetPath = ""
            Exit Function
        End If

        '    1           <- Path number (Index# for access function)
        'PATH1,PATH2,PATH3 <- Path list
        '    1,          <- Char. from left
        'RETURN VALUE SHOULD BE THE INDICATED PATH

        If PathNum > 0 Then
            ' -1 marks the first entry, which starts at position 1 with no comma before it.
            LIndex = -1
            For i = 1 To PathNum - 1
                If LIndex >= Len(FullPathString) Or LIndex = 0 Then
                    GetPath = ""
                    Exit Function
                End If

                LoopCount = LoopCount + 1
                If LIndex = -1 Then LIndex = 0
                LIndex = InStr((LIndex + 1), FullPathString, ",", CompareMethod.Text)
            Next i

            ' 0 means the commas ran out before PathNum was reached.
            If LIndex = 0 Then
                GetPath = ""
                Exit Function
            ElseIf LIndex = -1 Then
                LIndex = 1
            Else
                LIndex = LIndex + 1
            End If

            RIndex = InStr(LIndex + 1, FullPathString, ",", CompareMethod.Text) - 1
            If RIndex <= 0 Then RIndex = Len(FullPathString)

            ' For "A,B,C" and PathNum 2, the comma before the entry is at 2, so LIndex is 3.
            ' The next comma is at 4, so RIndex is 3, and Mid returns "B". A trailing comma
            ' yields an empty entry, which is read as the end of the list.
            temp = Trim(Mid(FullPathString, LIndex, RIndex - LIndex + 1))
            If Left(temp, 1) = "." Then
                temp = My.Application.Info.DirectoryPath & "\" & temp
            End If
            GetPath = temp
        End If

    End Function

    Sub SetUpPathObj(ByRef FileKey As String, ByRef FileNm As String, ByRef DefPath As String)

        FileKeyWord = FileKey

        FileName = FileNm

        DefaultPath = DefPath

        ' Matches what FindPathToFile records for DefaultPath (index 0), so FileNameAndPath
        ' points there before any search.
        mvarCurrentPath = DefaultPath

        mvarPathIndex = 0

    End Sub
    Private Sub Class_Initialize_Renamed()

        mvarCurrentPath = "" 'LATEST FOUND PATH, INDEX PICKED UP BY MOST CURRENT 'FINDPATHTOFILE' CALL

        ' -1 is the same "not found" index FindPathToFile returns; it stays until SetUpPathObj
        ' or a search sets another.
        mvarPathIndex = -1    'CONTAINS THE LATEST INDEX TO FILE

        DebugFileNum = 0

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
