Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Reader of the model file and of the data strings inside it. The file is a text file of
''' "[SECTION]" headings, each followed by "Key= value" lines or by plain data lines, with a blank
''' line before the next heading (Dialog.SaveBuildFile and the objects' writers). NewFileOpen loads
''' a file into AFTFiles; the NEW... routines walk it by heading and line. NEWLoadHeadingData keeps
''' the key/value lines of one section, and GetInputLine looks a key up among them.
''' </summary>
Module READMOD

    ''' <summary>
    ''' Files opened for reading by NewFileOpen, by file number.
    ''' </summary>
    Public AFTFiles As New Dictionary(Of Integer, AFTFile)

    ' The key/value lines of the last section loaded or put; 1-based.
    Private mNumLinesStored As Integer
    Private mLineName() As String = {""}
    Private mLineData() As String = {""}

#Region " Files "

    ''' <summary>
    ''' A file number free both for FileOpen and in AFTFiles.
    ''' </summary>
    Public Function newFreeFile() As Integer
        Dim FileNum As Integer = FreeFile()
        Do While AFTFiles.ContainsKey(FileNum)
            FileNum = FileNum + 1
        Loop
        Return FileNum
    End Function

    ''' <summary>
    ''' Opens a file. Input mode reads the whole file into AFTFiles(FileNum); other modes open it
    ''' with FileOpen. Returns the error text, or "" on success.
    ''' </summary>
    Public Function NewFileOpen(ByVal FileNum As Integer, ByVal FileName As String, ByVal Mode As OpenMode, Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Default, Optional ByVal ReadAccess As OpenAccess = OpenAccess.Default) As String
        Dim ErrorMsg As String = ""
        If Mode = OpenMode.Input Then
            Dim NewFile As New AFTFile(FileNum, FileName, ErrorMsg)
            If ErrorMsg = "" Then
                AFTFiles(FileNum) = NewFile
            End If
        Else
            Try
                FileOpen(FileNum, FileName, Mode, Access, Share)
            Catch ex As Exception
                ErrorMsg = ex.Message
            End Try
        End If
        Return ErrorMsg
    End Function

    ''' <summary>
    ''' Closes a file opened by NewFileOpen. The other arguments are further files to close.
    ''' </summary>
    Public Sub NewFileClose(ByVal FileNum As Integer, Optional ByVal FileNum2 As Object = Nothing, Optional ByVal FileNum3 As Object = Nothing, Optional ByVal FileNum4 As Object = Nothing, Optional ByVal FileNum5 As Object = Nothing)
        Dim OneFile As Object
        For Each OneFile In New Object() {FileNum, FileNum2, FileNum3, FileNum4, FileNum5}
            If OneFile IsNot Nothing Then
                Dim Num As Integer = CInt(OneFile)
                If Num > 0 Then
                    If AFTFiles.ContainsKey(Num) Then
                        AFTFiles(Num).Close()
                        AFTFiles.Remove(Num)
                    Else
                        Try
                            FileClose(Num)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' True at the end of a file opened by NewFileOpen, or when it is not open.
    ''' </summary>
    Public Function NewEOF(ByVal FileNum As Integer) As Boolean
        If Not AFTFiles.ContainsKey(FileNum) Then Return True
        Return AFTFiles(FileNum).EOF
    End Function

    ''' <summary>
    ''' The next line of the file, or "" at its end.
    ''' </summary>
    Public Function NewLineInput(ByVal FileNum As Integer) As String
        If NewEOF(FileNum) Then Return ""
        Return AFTFiles(FileNum).Readline()
    End Function

#End Region

#Region " Headings and sections "

    ''' <summary>
    ''' Moves to the line after Heading. ErrFlag is 0 when found, 1 when not. With PartialMatch a
    ''' heading that starts with the given text (its closing "]" left off) is also accepted.
    ''' </summary>
    Public Sub NEWFindHeading(ByVal FileNum As Integer, ByVal Heading As String, ByRef ErrFlag As Integer, Optional ByVal PartialMatch As Boolean = False, Optional ByVal ShowError As Boolean = False)
        ErrFlag = 1
        If Not AFTFiles.ContainsKey(FileNum) Then Exit Sub
        Dim TheFile As AFTFile = AFTFiles(FileNum)
        Dim Key As String = ToUpperAFT(Heading).Trim()

        If TheFile.Headers.ContainsKey(Key) Then
            TheFile.CurrentLine = TheFile.Headers(Key) + 1
            ErrFlag = 0
        ElseIf PartialMatch Then
            For Each Item As KeyValuePair(Of String, Integer) In TheFile.Headers
                If Item.Key.StartsWith(Key) Then
                    TheFile.CurrentLine = Item.Value + 1
                    ErrFlag = 0
                    Exit For
                End If
            Next
        End If

        If ErrFlag <> 0 And ShowError Then
            MsgBox("Can't find " & Heading & " heading", MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    ''' <summary>
    ''' Finds Heading and keeps its "Key= value" lines, up to the next blank line or heading, for
    ''' GetInputLine and ReturnLinesStored. NumLines is how many were kept, 0 when the heading is
    ''' missing. The file is left after the last line kept.
    ''' </summary>
    Public Sub NEWLoadHeadingData(ByVal FileNum As Integer, ByVal Heading As String, ByRef NumLines As Integer, Optional ByVal PartialMatch As Boolean = False, Optional ByVal ShowError As Boolean = False)
        Dim ErrFlag As Integer
        Dim TextLine As String
        Dim EqualPos As Integer

        NumLines = 0
        mNumLinesStored = 0
        ReDim mLineName(0)
        ReDim mLineData(0)

        NEWFindHeading(FileNum, Heading, ErrFlag, PartialMatch, ShowError)
        If ErrFlag <> 0 Then Exit Sub

        Dim TheFile As AFTFile = AFTFiles(FileNum)
        Do While Not TheFile.EOF
            TextLine = TheFile.Lines(TheFile.CurrentLine)
            If Len(Trim(TextLine)) = 0 Or Left(Trim(TextLine), 1) = "[" Then Exit Do
            TheFile.CurrentLine = TheFile.CurrentLine + 1

            NumLines = NumLines + 1
            ReDim Preserve mLineName(NumLines)
            ReDim Preserve mLineData(NumLines)
            EqualPos = InStr(TextLine, "=")
            If EqualPos > 0 Then
                mLineName(NumLines) = Trim(Left(TextLine, EqualPos - 1))
                mLineData(NumLines) = Trim(Mid(TextLine, EqualPos + 1))
            Else
                mLineName(NumLines) = Trim(TextLine)
                mLineData(NumLines) = ""
            End If
        Loop
        mNumLinesStored = NumLines
    End Sub

    ''' <summary>
    ''' Reads the next "Key= number" line. ErrNum is 0 when the line has the key, 1 otherwise (the
    ''' line is then not used up).
    ''' </summary>
    Public Sub NEWReadNumberOfItems(ByVal FileNum As Integer, ByVal Key As String, ByRef NumItems As Integer, ByRef ErrNum As Integer, Optional ByVal ShowError As Boolean = False)
        Dim Value As String = ""
        ErrNum = ReadKeyLine(FileNum, Key, Value)
        If ErrNum = 0 Then
            NumItems = CInteger(Value)
        ElseIf ShowError Then
            MsgBox("Can't find " & Key, MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    Public Sub NEWReadNumberOfItemsLong(ByVal FileNum As Integer, ByVal Key As String, ByRef NumItems As Long, ByRef ErrNum As Integer, Optional ByVal ShowError As Boolean = False)
        Dim Value As String = ""
        ErrNum = ReadKeyLine(FileNum, Key, Value)
        If ErrNum = 0 Then
            NumItems = CLong(Value)
        ElseIf ShowError Then
            MsgBox("Can't find " & Key, MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    ' Blank lines before the key line are passed over.
    Private Function ReadKeyLine(ByVal FileNum As Integer, ByVal Key As String, ByRef Value As String) As Integer
        If Not AFTFiles.ContainsKey(FileNum) Then Return 1
        Dim TheFile As AFTFile = AFTFiles(FileNum)
        Dim StartLine As Integer = TheFile.CurrentLine
        Dim TextLine As String = ""
        Dim EqualPos As Integer

        Do While Not TheFile.EOF
            TextLine = TheFile.Readline()
            If Len(Trim(TextLine)) > 0 Then Exit Do
        Loop
        EqualPos = InStr(TextLine, "=")
        If EqualPos > 0 AndAlso Trim(Left(TextLine, EqualPos - 1)) = Trim(Key) Then
            Value = Trim(Mid(TextLine, EqualPos + 1))
            Return 0
        End If
        TheFile.CurrentLine = StartLine
        Return 1
    End Function

    ''' <summary>
    ''' For files opened with FileOpen: reads on from the start of the file to the line after
    ''' Heading. ErrFlag is 0 when found, 1 when not.
    ''' </summary>
    Public Sub FindHeading(ByVal FileNum As Integer, ByVal Heading As String, ByRef ErrFlag As Integer, Optional ByVal PartialMatch As Boolean = False, Optional ByVal ShowError As Boolean = False)
        Dim TextLine As String
        ErrFlag = 1
        Try
            Seek(FileNum, 1)
            Do While Not EOF(FileNum)
                TextLine = Trim(LineInput(FileNum))
                If TextLine = Trim(Heading) Or (PartialMatch And Left(TextLine, Len(Trim(Heading))) = Trim(Heading)) Then
                    ErrFlag = 0
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ErrFlag = 1
        End Try
        If ErrFlag <> 0 And ShowError Then
            MsgBox("Can't find " & Heading & " heading", MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    ''' <summary>
    ''' For files opened with FileOpen: reads the next "Key= number" line.
    ''' </summary>
    Public Sub ReadNumberOfItems(ByVal FileNum As Integer, ByVal Key As String, ByRef NumItems As Integer, ByRef ErrFlag As Integer)
        Dim TextLine As String = ""
        Dim EqualPos As Integer
        ErrFlag = 1
        Try
            Do While Not EOF(FileNum)
                TextLine = LineInput(FileNum)
                If Len(Trim(TextLine)) > 0 Then Exit Do
            Loop
            EqualPos = InStr(TextLine, "=")
            If EqualPos > 0 AndAlso Trim(Left(TextLine, EqualPos - 1)) = Trim(Key) Then
                NumItems = CInteger(Mid(TextLine, EqualPos + 1))
                ErrFlag = 0
            End If
        Catch ex As Exception
            ErrFlag = 1
        End Try
    End Sub

    ''' <summary>
    ''' Looks Key up among the lines kept. NumFound is 1 and Value the text after "=" when it is
    ''' there, NumFound is 0 and Value "" when not. ErrLocation is left as it is.
    ''' </summary>
    Public Sub GetInputLine(ByVal Key As String, ByRef NumFound As Integer, ByRef Value As String, ByRef ErrLocation As String)
        Dim i As Integer
        Dim SearchKey As String = Trim(Key)
        NumFound = 0
        Value = ""
        For i = 1 To mNumLinesStored
            If mLineName(i) = SearchKey Then
                NumFound = 1
                Value = mLineData(i)
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Makes the given key/value lines (1 to NumLines) the ones GetInputLine reads.
    ''' </summary>
    Public Sub PutLinesStored(ByVal NumLines As Integer, ByRef LineNames() As String, ByRef LineData() As String)
        Dim i As Integer
        If NumLines < 0 Then NumLines = 0
        ReDim mLineName(NumLines)
        ReDim mLineData(NumLines)
        For i = 1 To NumLines
            If LineNames IsNot Nothing AndAlso i <= UBound(LineNames) Then mLineName(i) = Trim(LineNames(i)) Else mLineName(i) = ""
            If LineData IsNot Nothing AndAlso i <= UBound(LineData) Then mLineData(i) = LineData(i) Else mLineData(i) = ""
        Next i
        mNumLinesStored = NumLines
    End Sub

    ''' <summary>
    ''' Copies the lines kept into the arrays, from index 1.
    ''' </summary>
    Public Sub ReturnLinesStored(ByRef LineNames() As String, ByRef LineData() As String)
        Dim i As Integer
        If LineNames Is Nothing OrElse UBound(LineNames) < mNumLinesStored Then ReDim Preserve LineNames(mNumLinesStored)
        If LineData Is Nothing OrElse UBound(LineData) < mNumLinesStored Then ReDim Preserve LineData(mNumLinesStored)
        For i = 1 To mNumLinesStored
            LineNames(i) = mLineName(i)
            LineData(i) = mLineData(i)
        Next i
    End Sub

#End Region

#Region " Data strings "

    ''' <summary>
    ''' Takes the field that starts at Pos and moves Pos past its separator. ErrCode is 0 when a
    ''' field was there, 1 when Pos was already past the end.
    ''' </summary>
    Private Function NextField(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef ErrCode As Integer) As String
        Dim SepPos As Integer
        Dim SepLen As Integer
        Dim i As Integer

        If DataString Is Nothing Then DataString = ""
        If Pos < 1 Then Pos = 1
        If Pos > Len(DataString) Then
            ErrCode = 1
            Pos = Len(DataString) + 2
            Return ""
        End If
        ErrCode = 0

        Select Case SepType
            Case sepTypeEnum.sepCommaOrTab, sepTypeEnum.sepTypeSpaceCommaTab
                ' the first of several separator characters
                Dim SepChars As String = "," & vbTab
                If SepType = sepTypeEnum.sepTypeSpaceCommaTab Then SepChars = SepChars & " "
                SepPos = 0
                For i = Pos To Len(DataString)
                    If InStr(SepChars, Mid(DataString, i, 1)) > 0 Then
                        SepPos = i
                        Exit For
                    End If
                Next i
                SepLen = 1
            Case Else
                Dim SepChar As String = GetSepTypeCharacter(SepType)
                SepPos = InStr(Pos, DataString, SepChar, CompareMethod.Binary)
                SepLen = Len(SepChar)
        End Select

        If SepPos = 0 Then
            NextField = Mid(DataString, Pos)
            Pos = Len(DataString) + 2
        Else
            NextField = Mid(DataString, Pos, SepPos - Pos)
            Pos = SepPos + SepLen
        End If
    End Function

    Public Sub GetStringData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As String, Optional ByRef ErrCode As Integer = 0, Optional ByVal TrimString As Boolean = True)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If TrimString Then Field = Trim(Field)
        Value = Field
    End Sub

    Public Sub GetIntegerData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As Integer, Optional ByRef ErrCode As Integer = 0)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If ErrCode = 0 Then Value = CInteger(CDecimalRead(Field))
    End Sub

    Public Sub GetLongData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As Long, Optional ByRef ErrCode As Integer = 0)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If ErrCode = 0 Then Value = CLong(CDecimalRead(Field))
    End Sub

    Public Sub GetSingleData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As Single, Optional ByRef ErrCode As Integer = 0)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If ErrCode = 0 Then Value = CSingle(Field, True)
    End Sub

    Public Sub GetDoubleData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As Double, Optional ByRef ErrCode As Integer = 0)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If ErrCode = 0 Then Value = CDouble(Field, True)
    End Sub

    Public Sub GetBooleanData(ByRef DataString As String, ByRef Pos As Integer, ByVal SepType As Integer, ByRef Value As Boolean, Optional ByRef ErrCode As Integer = 0)
        Dim Field As String = NextField(DataString, Pos, SepType, ErrCode)
        If ErrCode = 0 Then Value = CBoolean(Field)
    End Sub

    ''' <summary>
    ''' Reads comma-separated integers into IntArray from StartIndex on (OPTIONAL_VALUE or less
    ''' means 0). MinValues is the fewest values accepted (-1 for any number). ErrNum is 0 and
    ''' ErrLocation "" on success; ErrNum is 1 and ErrLocation kept when too few values are found.
    ''' </summary>
    Public Sub GetIntArray(ByRef DataString As String, ByVal StartIndex As Integer, ByVal MinValues As Integer, ByRef IntArray() As Integer, ByRef ErrNum As Integer, ByRef ErrLocation As String, Optional ByVal ShowError As Boolean = False)
        Dim Pos As Integer = 1
        Dim Index As Integer
        Dim Count As Integer = 0
        Dim ErrCode As Integer
        Dim Value As Integer

        If StartIndex < 0 Then StartIndex = 0
        Index = StartIndex
        Do
            GetIntegerData(DataString, Pos, sepTypeEnum.SepTypeComma, Value, ErrCode)
            If ErrCode <> 0 Then Exit Do
            If IntArray Is Nothing OrElse Index > UBound(IntArray) Then ReDim Preserve IntArray(Index)
            IntArray(Index) = Value
            Index = Index + 1
            Count = Count + 1
        Loop

        If MinValues >= 0 And Count < MinValues Then
            ErrNum = 1
            If ShowError Then MsgBox("Error reading " & ErrLocation, MsgBoxStyle.Exclamation, AFTAppName)
        Else
            ErrNum = 0
            ErrLocation = ""
        End If
    End Sub

    ''' <summary>
    ''' Splits "value,units" (the form the writers use) into the number and its units. ErrLocation
    ''' is cleared on success and kept when there is no number.
    ''' </summary>
    Public Sub SplitValueAndUnits(ByVal DataString As String, ByRef Value As Single, ByRef Units As String, ByRef ErrLocation As String)
        Dim Pos As Integer = 1
        Dim ErrCode As Integer
        Dim ValueText As String = ""
        GetStringData(DataString, Pos, sepTypeEnum.SepTypeComma, ValueText, ErrCode, True)
        If ErrCode <> 0 Or Len(ValueText) = 0 Then Exit Sub
        Value = CSingle(ValueText, True)
        Units = Trim(Mid(DataString, Pos))
        ErrLocation = ""
    End Sub

#End Region

End Module
