' Shared file and path helpers: plain line-based file I/O through FreeFile numbers, string-only
' path parsing into drive, folder and name, display shortening, root-based path building and
' relative paths, plus debug and error logging and name sanitising. Option Compare Text makes =,
' Like and InStr compare case-insensitively, so matching in CopyFile, GetDir, GetDrive2 and
' MakeRelativePath ignores case. Several helpers call each other: BuildFilePath uses GetDir and
' GetSpecialFolder, MakeRelativePath uses GetDrive2, and WriteDebugLineToFile resolves its file
' through BuildFilePath. The write routines open and close their own file number per call unless
' the caller passes one in.
Option Compare Text

Module CommonFiles

  ''' <summary>
  ''' An empty name returns at once, and any failure while deleting is swallowed, so the caller
  ''' never learns that the file survived.
  ''' </summary>
  Public Sub DeleteFile(ByRef FileName As String)
    Try
      If Len(FileName) = 0 Then Exit Sub
      If FileExists(FileName) Then
        Kill(FileName)
      End If

    Catch ex As Exception
      'ignore the error
    End Try
  End Sub
  ''' <summary>
  ''' Overwrite opens in Output mode, which truncates; the default Append mode keeps existing text.
  ''' PrintLine adds a line terminator after the text.
  ''' </summary>
  Public Sub WriteTextToFile(ByRef TextToFile As String, ByRef FilePathName As String, Optional ByRef Overwrite As Boolean = False)
    Dim FileNum As Integer

    FileNum = FreeFile()

    If Overwrite Then
      FileOpen(FileNum, FilePathName, OpenMode.Output)
    Else
      FileOpen(FileNum, FilePathName, OpenMode.Append)
    End If

    PrintLine(FileNum, TextToFile)

    FileClose(FileNum)

  End Sub

  ''' <summary>
  ''' Writes the Name of each entry in List1.AFTList on its own line, then one empty line, so
  ''' repeated appends to the same file stay separated into blocks.
  ''' </summary>
  Public Sub WriteListToFile(ByRef List1 As AFTListBox, ByRef FilePathName As String, Optional ByRef Overwrite As Boolean = False)
    Dim FileNum As Integer
    Dim Count As Integer

    FileNum = FreeFile()

    If Overwrite Then
      FileOpen(FileNum, FilePathName, OpenMode.Output)
    Else
      FileOpen(FileNum, FilePathName, OpenMode.Append)
    End If

    For Count = 0 To List1.AFTList.Count - 1
      PrintLine(FileNum, List1.AFTList(Count).Name)
    Next Count

    PrintLine(FileNum, "")

    FileClose(FileNum)

  End Sub

  ''' <summary>
  ''' A missing file returns without reading. Otherwise each line is handed to
  ''' AddStringToBatchErrorArray in file order, with the file opened shared so other readers are not
  ''' blocked.
  ''' </summary>
  Public Sub WriteFileToText(ByRef TextArray As String, ByRef FilePathName As String)
    Dim FileNum As Integer
    Dim str As String

    If Not FileExists(FilePathName) Then Exit Sub

    FileNum = FreeFile()

    FileOpen(FileNum, FilePathName, OpenMode.Input, , OpenShare.Shared)

    Do While Not EOF(FileNum)
      str = LineInput(FileNum)
      AddStringToBatchErrorArray(str)
    Loop

    FileClose(FileNum)

  End Sub
  Public Function FileExists(ByVal FileName As String) As Boolean

    ' File.Exists returns False rather than throwing for empty, invalid or inaccessible paths.
    FileExists = System.IO.File.Exists(FileName)
    Exit Function

  End Function
  ''' <summary>
  ''' Any failure to open the trimmed name for shared input gives True, so a file that does not
  ''' exist also reports True, not only a locked one.
  ''' </summary>
  Public Function FileOpen_Renamed(ByVal FileName As String) As Boolean
    ' True if file cannot be opened.
    Dim F As Integer

    On Error Resume Next
    Err.Clear()

    FileName = Trim(FileName)
    F = FreeFile()

    'any error means lock must be there 

    FileOpen(F, FileName, OpenMode.Input, , OpenShare.Shared)

    ' On Error Resume Next leaves the open error in Err.Number instead of raising it; the file is
    ' only closed when it was actually opened.
    If Err.Number <> 0 Then
      FileOpen_Renamed = True
    Else
      FileOpen_Renamed = False
      FileClose(F)
      Err.Clear()
    End If

  End Function
  ''' <summary>
  ''' Copies lines to the already open TargetFileNum until end of file or until a line starts with
  ''' EndString. The matching line is not written, and the match ignores case. An empty EndString
  ''' copies everything. A positive SourceNum is used as an already open source, read from its
  ''' current position and left open.
  ''' </summary>
  Public Sub CopyFile(ByRef SourceNum As Integer, ByRef SourceFileName As String, ByRef TargetFileNum As Integer, ByRef EndString As String)
    Dim SourceFileID As Integer
    Dim str As String
    Dim Len1 As Integer

    ' The handler is armed only when EXE_Mode is set; otherwise errors propagate to the caller.
    If EXE_Mode Then On Error GoTo ErrorHandler

    If SourceNum > 0 Then
      SourceFileID = SourceNum
    Else
      SourceFileID = FreeFile()
      FileOpen(SourceFileID, SourceFileName, OpenMode.Input, , OpenShare.Shared)
    End If

    Len1 = Len(EndString)

    Do While Not EOF(SourceFileID)
      str = LineInput(SourceFileID)

      If Len1 > 0 Then
        If Left(str, Len1) = EndString Then Exit Do
      End If

      PrintLine(TargetFileNum, str)
    Loop

    If SourceNum = 0 Then
      FileClose(SourceFileID)
    End If

    Exit Sub

ErrorHandler:

    If SourceNum = 0 Then FileClose(SourceFileID)

  End Sub

  ''' <summary>
  ''' With StripDrive set, the leading drive or UNC server and share are cut off first. Then one
  ''' trailing "\" is dropped and everything before the last remaining "\" is returned. A path with
  ''' no "\" past its first character gives "\", for example "file.txt" gives "\", while
  ''' "\A\B\file.txt" gives "\A\B".
  ''' </summary>
  Public Function GetDir(ByVal Path1 As String, Optional ByRef StripDrive As Boolean = True) As String
    'returns the path of the file without the filename
    Dim Num As Integer
    Dim Start As Integer

    If StripDrive Then
      ' Start - 1 is the count of leading characters treated as the drive. For "C:\x" it is 2. For
      ' "\\srv\share\x" it is 11, the length of "\\srv\share". For "\\srv\share" with no further
      ' "\" it falls back to the position after the server. Relative and rooted paths use 0.
      If InStr(2, Path1, ":") > 0 Then
        Start = 3
      ElseIf Left(Path1, 2) = "\\" Then
        Num = InStr(3, Path1, "\")
        If Num = 0 Then
          Start = 1
        Else
          Start = InStr(Num + 1, Path1, "\")
          If Start = 0 Then Start = Num
        End If
      ElseIf Left(Path1, 2) = ".\" Or Left(Path1, 2) = ".." Or Left(Path1, 1) = "\" Then
        Start = 1
      Else
        Start = 1
      End If

      Path1 = RightX(Path1, Start - 1)
    End If

    If Len(Path1) > 0 AndAlso Mid(Path1, Len(Path1), 1) = "\" Then Path1 = Left(Path1, Len(Path1) - 1)

    Start = Len(Path1)

    ' Walks back from the end to the last "\", stopping at position 1. An empty path leaves Start
    ' at 0.
    Do While Start > 1 AndAlso Not Mid(Path1, Start, 1) = "\"
      Start = Start - 1
      If Start = 1 Then Exit Do
    Loop

    If Start <= 1 Then
      Path1 = "\"
    Else
      Path1 = Left(Path1, Start - 1)
    End If

    GetDir = Path1
  End Function


  ''' <summary>
  ''' A colon anywhere after the first character makes the first two characters the drive. A UNC
  ''' path gives "\\server\share", or "" when there is no "\" after the server. Paths starting with
  ''' ".\", ".." or "\" take the drive of the current directory through a recursive call. Any other
  ''' relative path gives "".
  ''' </summary>
  Public Function GetDrive2(ByRef LocalPath As String) As String
    Dim Num As Integer

    If EXE_Mode Then On Error GoTo ErrorHandler

    If InStr(2, LocalPath, ":") > 0 Then
      GetDrive2 = Left(LocalPath, 2)
    ElseIf Left(LocalPath, 2) = "\\" Then
      Num = InStr(3, LocalPath, "\")
      If Num = 0 Then
        GetDrive2 = ""
      Else
        Num = InStr(Num + 1, LocalPath, "\")
        If Num = 0 Then Num = Len(LocalPath) + 1
        GetDrive2 = Left(LocalPath, Num - 1)
      End If
    ElseIf Left(LocalPath, 2) = ".\" Or Left(LocalPath, 2) = ".." Or Left(LocalPath, 1) = "\" Then
      GetDrive2 = GetDrive2(CurDir())
    Else
      GetDrive2 = ""
    End If

    Exit Function

ErrorHandler:
    GetDrive2 = ""
  End Function

  ''' <summary>
  ''' Paths no longer than NumChar are returned unchanged. Longer ones keep their drive letter or
  ''' "\\server", insert "\...\", and then drop leading folders one at a time until the total fits.
  ''' </summary>
  Public Function TrimFileName(ByRef FullPathNameString As String, Optional ByRef NumChar As Integer = 40) As String
    Dim LeftSlash As String = "\"
    Dim LeftSlashSlash As String = "\\"
    Dim ReturnString As String = FullPathNameString
    Dim DriveOrServer As String
    Dim SearchOffset As Integer
    Dim TotalLen As Integer
    Dim InputNoDrive As String
    Dim TestString As String
    Dim NoError As Boolean = False

    InputNoDrive = FullPathNameString

    TotalLen = Len(FullPathNameString)

    If TotalLen > NumChar Then

      If Mid(InputNoDrive, 2, 1) = ":" Then
        DriveOrServer = Left(InputNoDrive, 2)
        InputNoDrive = RightX(InputNoDrive, 2)
      ElseIf Left(InputNoDrive, 2) = LeftSlashSlash Then
        'first strip the remote server
        InputNoDrive = RightX(InputNoDrive, 2)
        SearchOffset = InStr(InputNoDrive, LeftSlash)

        ' A UNC path with no "\" after the server, or a path with neither drive nor server, is
        ' returned whole even when too long.
        If SearchOffset = 0 Then
          ReturnString = FullPathNameString
          NoError = True
        Else
          'make sure there is only one '\' on the end of the drive and server
          DriveOrServer = LeftSlashSlash & Left(InputNoDrive, SearchOffset - 1)
          InputNoDrive = RightX(InputNoDrive, SearchOffset)
        End If
      Else
        'no drive specified, return full filename
        ReturnString = FullPathNameString
        NoError = True
      End If

      If Not NoError Then
        DriveOrServer = DriveOrServer & LeftSlash & "..." & LeftSlash

        SearchOffset = InStr(InputNoDrive, LeftSlash)

        TestString = InputNoDrive

        ' The loop also stops once no "\" is left, so the final segment is never cut and the
        ' result can still exceed NumChar.
        Do While Not ((Len(TestString) + Len(DriveOrServer)) <= NumChar Or SearchOffset = 0)
          If SearchOffset > 0 Then
            TestString = RightX(TestString, SearchOffset)
          End If

          SearchOffset = InStr(TestString, LeftSlash)

        Loop
        ReturnString = DriveOrServer & TestString
      End If
    End If

    TrimFileName = ReturnString

  End Function

  ''' <summary>
  ''' RootPathType picks the base folder. 1 is the program folder, 2 the current directory, and 3
  ''' and 4 the system folder. 5 and 6 come from PathObj entries 15 and 9, with 6 adding "\Logs". 7
  ''' is the folder of ProjectPathName, 8 to 10 go through GetSpecialFolder, and 99 uses
  ''' PathObj(PathType). Exactly one "\" is placed between the root and the trimmed FileName.
  ''' </summary>
  Public Function BuildFilePath(ByRef FileName As String, Optional ByVal RootPathType As Integer = 1, Optional ByRef PathType As Integer = 0) As String
    Dim RootPath As String
    Dim intSpecialFolder As Integer

    Select Case RootPathType

      Case 1 ' directory where program is executing
        RootPath = My.Application.Info.DirectoryPath

      Case 2 ' return current directory
        RootPath = CurDir()

      Case 3
        RootPath = System.Environment.GetFolderPath(Environment.SpecialFolder.System)

      Case 4
        RootPath = System.Environment.GetFolderPath(Environment.SpecialFolder.System)

      Case 5

        RootPath = PathObj(15).CurrentPath

      Case 6

        RootPath = PathObj(9).CurrentPath & "\Logs"

      Case 7
        RootPath = GetDir(ProjectPathName, False)

      Case 8
        ' The SpecialFolder values for ApplicationData, LocalApplicationData and
        ' CommonApplicationData are 26, 28 and 35, which are the only cases GetSpecialFolder
        ' handles.
        intSpecialFolder = Environment.SpecialFolder.ApplicationData
        RootPath = GetSpecialFolder(intSpecialFolder)
      Case 9
        intSpecialFolder = Environment.SpecialFolder.LocalApplicationData
        RootPath = GetSpecialFolder(intSpecialFolder)
      Case 10
        intSpecialFolder = Environment.SpecialFolder.CommonApplicationData

        RootPath = GetSpecialFolder(intSpecialFolder)

      Case 99
        RootPath = PathObj(PathType).CurrentPath

    End Select

    If Right(RootPath, 1) <> "\" Then RootPath = RootPath & "\"
    RootPath = RootPath & Trim(FileName)

    BuildFilePath = RootPath

  End Function
  '------------------------------------------------------------------
  '   This function sets the path to the "ShellFolder" given by
  '   the parameter intCSIDL and returns the path.  If the folder
  '   does not exist, it will be created.
  Private Function GetSpecialFolder(ByRef LocalCSIDL As Integer) As String
    ' Any value other than 26, 28 or 35 leaves MyDocs unassigned, so nothing is returned.
    Dim MyDocs As String
    Dim Str2Add As String

    Err.Clear()

    Select Case LocalCSIDL
      ' case select on value of LocalCSIDL
      Case 26, 28, 35
        'User Application data

        MyDocs = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        Try
          If System.IO.Directory.Exists(MyDocs) Then
            ' no need to create a directory

          Else
            ' need to create a directory
            System.IO.Directory.CreateDirectory(MyDocs)
          End If
        Catch ex As Exception
          'All users Application Data
          Dim AllUsersData As String
          AllUsersData = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
          ' The fallback folder is the all-users application data folder, then a fixed vendor
          ' folder, then AFTAppName, then the version string. Each level is checked and created in
          ' turn from the top down before the full path is returned.
          Str2Add = "BrimeRia\" & AFTAppName & "\" & GetAppVersionString(7)
          MyDocs = AllUsersData & "\" & Str2Add

          If Dir(MyDocs, FileAttribute.Directory) = "" Then
            MyDocs = AllUsersData & "\BrimeRia"
            If Dir(MyDocs, FileAttribute.Directory) = "" Then
              MkDir(MyDocs)
            End If
            MyDocs = AllUsersData & "\BrimeRia\" & AFTAppName
            If Dir(MyDocs, FileAttribute.Directory) = "" Then
              MkDir(MyDocs)
            End If
            MyDocs = AllUsersData & "\" & Str2Add
            If Dir(MyDocs, FileAttribute.Directory) = "" Then
              MkDir(MyDocs)
            End If
          End If
        End Try

    End Select

    GetSpecialFolder = MyDocs
  End Function
  Public Function GetFileNameOnly(ByRef FullPath As String) As String

    Dim ptrReversed As Integer
    Dim FileStringLength As Integer

    FileStringLength = Len(FullPath)

    ' Strings of zero or one character are returned as they are.
    If FileStringLength <= 1 Then
      GetFileNameOnly = FullPath
      Exit Function
    End If

    Dim LastSlashNum As Integer = 0

    ' Starts one before the end, so a trailing "\" or ":" is kept in the result, e.g. "C:\A\"
    ' gives "A\". With no separator the whole string is returned. A "/" separates as "\" does.
    For ptrReversed = FileStringLength - 1 To 1 Step -1
      If Mid(FullPath, ptrReversed, 1) = "\" Or Mid(FullPath, ptrReversed, 1) = "/" Or Mid(FullPath, ptrReversed, 1) = ":" Then
        LastSlashNum = ptrReversed
        Exit For
      End If
    Next

    ' LastSlashNum stays 0 when no separator is found, so Right then returns the whole string.
    GetFileNameOnly = Right(FullPath, FileStringLength - LastSlashNum)

  End Function
  ''' <summary>
  ''' Strips the GetFileNameOnly part and then one trailing "\". For example, "C:\A\b.txt" gives
  ''' "C:\A", and "C:\A\" gives "C:" because its name part is "A\".
  ''' </summary>
  Public Function GetFolderPathOnly(ByRef FullPath As String) As String
    Dim BaseFileName As String = GetFileNameOnly(FullPath)
    Dim FilePath As String

    FilePath = Left(FullPath, Len(FullPath) - Len(BaseFileName))

    'remove last '\'
    If Right(FilePath, 1) = "\" Then
      FilePath = Left(FilePath, Len(FilePath) - 1)
    End If

    GetFolderPathOnly = FilePath

  End Function
  ''' <summary>
  ''' Both paths are upper-cased first, so a different-drive result comes back upper-cased. Equal
  ''' paths give ".", and different drives return the whole target. On an error, when EXE_Mode is
  ''' set, the result is "".
  ''' </summary>
  Public Function MakeRelativePath(ByVal TargetPath As String, ByVal RootPath As String) As String
    Dim Found As Boolean
    Dim RootItem As String
    Dim TargetItem As String
    Dim RelPath As String
    Dim TempStr As String
    Dim IsEnd As Integer
    Dim Start As Integer

    If EXE_Mode Then On Error GoTo ErrorHandler

    TargetPath = ToUpperAFT(TargetPath)
    RootPath = ToUpperAFT(RootPath)

    If TargetPath = RootPath Then
      MakeRelativePath = "."
      Exit Function
    End If

    Dim TargetDrive As String
    Dim RootDrive As String

    TargetDrive = GetDrive2(TargetPath)
    RootDrive = GetDrive2(RootPath)

    'be sure the drives match
    If TargetDrive <> RootDrive Then
      MakeRelativePath = TargetPath
      Exit Function
    End If

    Dim Sep As Integer

    ' Start and ItemLen are moved past the drive and one following "\", so segment parsing begins
    ' at the first folder name.
    Start = (Len(TargetDrive) + 1)

    'be sure to exit the loop if at the end of the targetpath

    If Start <= Len(TargetPath) Then
      If Mid(TargetPath, Start, 1) = "\" Then Start = Start + 1
    End If

    If Start > Len(TargetPath) Then
      'return a .\
    End If

    Dim ItemLen As Integer
    Dim ItemLen2 As Integer
    Dim Start2 As Integer

    ItemLen = Len(RootDrive) + 1

    'be sure to exit the loop if at the end of the rootpath

    If ItemLen <= Len(RootPath) Then
      If Mid(RootPath, ItemLen, 1) = "\" Then ItemLen = ItemLen + 1
    End If

    If ItemLen > Len(RootPath) Then
      'return all of TargetPath
    End If

    ' Segments are taken in step from both paths while they match. Start2 and ItemLen2 keep the
    ' positions from before each GetStringData call, so a mismatch can rewind. TempStr is then the
    ' target from its first unmatched segment.
    Do
      Start2 = Start
      ItemLen2 = ItemLen
      Found = False
      Call GetStringData(TargetPath, Start, sepType_BackSlash, TargetItem, Sep, True)
      Call GetStringData(RootPath, ItemLen, sepType_BackSlash, RootItem, IsEnd, True)

      ' Sep and IsEnd equal to 1 both at once means both paths ran out together, which is treated
      ' as the same folder.
      If Sep = 1 And IsEnd = 1 Then
        MakeRelativePath = "." 'these paths are the same
        Exit Function
      ElseIf Sep = 1 Then
        TempStr = ""

        ItemLen = ItemLen2
      ElseIf IsEnd = 1 Then
        TempStr = RightX(TargetPath, Start2 - 1)

      ElseIf TargetItem <> RootItem Then
        TempStr = RightX(TargetPath, Start2 - 1)
        ItemLen = ItemLen2
      Else
        Found = True
      End If

    Loop Until Found = False

    RelPath = ""

    'create the relative path for the remaining items

    Do While ItemLen < Len(RootPath)
      Call GetStringData(RootPath, ItemLen, sepType_BackSlash, RootItem, IsEnd, True)
      If IsEnd = 0 Then RelPath = RelPath & "..\"
    Loop

    If RelPath = "" Then
      RelPath = ".\"
    End If

    RelPath = RelPath & TempStr

    MakeRelativePath = RelPath

    Exit Function

ErrorHandler:
    MakeRelativePath = ""

  End Function

  ''' <summary>
  ''' Writes only when WriteToLogFile is 0 or 2. A caller-supplied FileNum must already be open and
  ''' is left open. With FileNum 0, the named file, or GeneralDebugFile.txt when no name is given,
  ''' is placed through BuildFilePath using PathType as the root type. It is then appended to and
  ''' closed within the call.
  ''' </summary>
  Public Sub WriteDebugLineToFile(ByRef DebugLine As String, Optional ByVal FileNum As Integer = 0, Optional ByRef FileName As String = "", Optional ByRef PathType As Integer = 1, Optional ByVal WriteToLogFile As Integer = 0, Optional ByVal DoNotWriteTime As Boolean = False)
    Dim IsClose As Boolean
    Dim LogWriteFile As String
    Dim TempName As String

    If EXE_Mode Then On Error GoTo ErrorHandler

    IsClose = False

    If WriteToLogFile = 0 Or WriteToLogFile = 2 Then

      If FileNum = 0 Then
        FileNum = FreeFile()
        If FileName = "" Then
          TempName = "GeneralDebugFile.txt"
          LogWriteFile = BuildFilePath(TempName, PathType)
        Else
          LogWriteFile = BuildFilePath(FileName, PathType)
        End If
        FileOpen(FileNum, LogWriteFile, OpenMode.Append)
        IsClose = True
      End If

      If DoNotWriteTime Then
        PrintLine(FileNum, DebugLine)
      Else
        ' Each line is prefixed with the current date and time and " <-> " unless DoNotWriteTime
        ' is set.
        PrintLine(FileNum, Now() & " <-> " & DebugLine)
      End If

      If IsClose = True Then
        FileClose(FileNum)
      End If
    End If

    Exit Sub

ErrorHandler:
    If IsClose = True Then FileClose(FileNum)

  End Sub
  ''' <summary>
  ''' Module-level flag shared by both WriteLog overloads. It starts False and is set after the
  ''' first failed log write, so the warning box appears once per process.
  ''' </summary>
  Friend Property LogErrorWarning() As Boolean
    Get
      Return _LogErrorWarning
    End Get
    Set(ByVal value As Boolean)
      _LogErrorWarning = value
    End Set
  End Property
  Private _LogErrorWarning As Boolean
  ''' <summary>
  ''' Builds an entry with an 80-character "=" rule, the time, the application name and two version
  ''' strings, the message and a "-" rule. The full exception text and a closing rule follow. It
  ''' goes to the application log at Information level.
  ''' </summary>
  Public Sub WriteLog(ByVal ex As Exception)
    'Include error message and current time
    Dim msg, stack As String

    msg = vbCrLf & String.Empty.PadLeft(80, "="c) & vbCrLf & Now.ToString
    msg = msg & vbCrLf & AFTAppName & " " & GetAppVersionString(8) & " " & GetAppVersionString(2)
    msg = msg & vbCrLf & ex.Message.ToString
    msg = msg & vbCrLf & String.Empty.PadLeft(80, "-"c)
    stack = ex.ToString()
    stack &= vbCrLf & String.Empty.PadLeft(80, "-"c)
    stack &= vbCrLf
    ' Write to log.
    Try
      My.Application.Log.WriteEntry(msg & vbCrLf & stack, TraceEventType.Information)
    Catch ex2 As Exception
      If Not LogErrorWarning Then
        MsgBox("There was an error while attempting to write to the error log file: " & vbCrLf & vbCrLf & ex2.Message & vbCrLf & vbCrLf _
               & "Make sure you have permission to write to folder: '" & My.Application.Info.DirectoryPath & "\logs'", MsgBoxStyle.OkOnly, AFTAppName)
        LogErrorWarning = True
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Logs the current call stack with a closing "-" rule. A failed write shows the same one-time
  ''' warning as the exception overload.
  ''' </summary>
  Public Sub WriteLog()
    Dim stack As String
    stack = System.Environment.StackTrace.ToString & vbCrLf
    stack &= String.Empty.PadLeft(80, "-"c) & vbCrLf
    ' Write to log.
    Try
      My.Application.Log.WriteEntry(stack, TraceEventType.Information)
    Catch ex2 As Exception
      If Not LogErrorWarning Then
        MsgBox("There was an error while attempting to write to the error log file: " & vbCrLf & vbCrLf & ex2.Message & vbCrLf & vbCrLf _
               & "Make sure you have permission to write to folder: '" & My.Application.Info.DirectoryPath & "\logs'", MsgBoxStyle.OkOnly, AFTAppName)
        LogErrorWarning = True
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Maps each character to itself when allowed and keeps the length. A disallowed first character
  ''' becomes "C", any other becomes "_"; for example "-ab?" gives "Cab_". Empty input leaves the
  ''' result unassigned.
  ''' </summary>
  Friend Function ReturnValid(ByVal sText As String) As String


    Dim k As Integer = Len(sText)
    Dim i As Integer
    Dim sValidName As String
    Dim sChar As String = ""

    For i = 1 To k
      sChar = Mid(sText, i, 1)
      If i = 1 Then
        If FirstValid(sChar) Then
          sValidName = sValidName & sChar
        Else
          sValidName = sValidName & "C"
        End If
      Else
        If IsValid(sChar) Then
          sValidName = sValidName & sChar
        Else
          sValidName = sValidName & "_"
        End If
      End If
    Next i

    ReturnValid = sValidName

  End Function
  Private Function IsValid(ByVal sChr As String) As Boolean

    ' Inside the Like brackets the sequence ",-," is a range from "," to ",", not a literal
    ' hyphen. So "-" is accepted here explicitly, while FirstValid still rejects a leading "-".
    If sChr = "-" Then
      IsValid = True
      Exit Function
    End If

    IsValid = sChr Like "[A-Za-z0-9( ),-,#,!,%,*+,=]"

  End Function
  Private Function FirstValid(ByVal sChr As String) As Boolean
    ' Allows letters, digits, space and the characters ( ) , # ! % * + = as a first character.
    FirstValid = sChr Like "[A-Za-z0-9( ),-,#,!,%,*+,=]"
  End Function

End Module
