Option Compare Text
Option Explicit On 

Module ENCRYP
    ''' <summary>
    ''' Checks whether a string ends in its own checksum: the ASCII codes of every character except
    ''' the last ten are added up and compared with the number in the last six characters.
    ''' </summary>
    Public Function CheckString(ByVal ReadString As String) As Integer

        Dim Check As Integer
        Dim i As Integer
        Dim Checkdigit As Integer

        ' For "AB1234000131" the first 2 characters sum to 65+66=131, and Val("000131") is 131, so
        ' they match; characters 3 to 6 are never read.
        Checkdigit = Val(Right(ReadString, 6))

        For i = 1 To Len(ReadString) - 10
        Check = Check + Asc(Mid(ReadString, i, 1))
        Next i

        If Checkdigit = Check Then
        ' Because the return type is Integer, True is stored as -1 and False as 0, so callers can
        ' still compare the result with True.
        CheckString = True
        Else
        CheckString = False
        End If

    End Function

    ''' <summary>
    ''' Pass Action "E" to get a two-digit hex seed followed by two hex characters per source
    ''' character, or "D" to reverse that text back to characters; any other Action returns Nothing.
    ''' </summary>
    Public Function Crypt(ByRef Action As String, ByRef Key As String, ByRef Src As String) As String

            'Encrypt and decrypt a string

            Dim Res As String
            Dim i As Integer, Keyact As Integer, SrcAsc As Integer, TmpSrc As Integer, TmpKey As Integer
            Dim KeyLen As Integer = Len(Key)

            If Action = "E" Then
                Randomize()
                ' The random seed is written as the first two output characters, so decryption can
                ' recover it without sharing it.
                Keyact = CInt(Rnd() * 10000 Mod 255 + 1)
                Res = Hex(Keyact)
                If Len(Res) = 1 Then Res = "0" & Res
                For i = 1 To Len(Src)
                    TmpSrc = Asc(Mid(Src, i, 1))
                    ' Each character is shifted by the previous value modulo 255, then XORed with
                    ' the key characters in turn, cycling back to the first after the last.
                    SrcAsc = (TmpSrc + Keyact) Mod 255
                    If TmpKey < KeyLen Then TmpKey = TmpKey + 1 Else TmpKey = 1
                    SrcAsc = SrcAsc Xor Asc(Mid(Key, TmpKey, 1))
                    Res = Res & Hex(SrcAsc).PadLeft(2)
                    ' Chaining on the output byte means each encrypted pair depends on every
                    ' earlier one.
                    Keyact = SrcAsc
                Next i
            ElseIf Action = "D" Then
                Keyact = Val("&H" & Left(Src, 2))
                For i = 3 To Len(Src) Step 2
                    ' PadLeft pads with a space rather than a zero, so Trim removes that space
                    ' before the hex value is parsed.
                    SrcAsc = Val("&H" & Trim(Mid(Src, i, 2)))
                    If TmpKey < KeyLen Then TmpKey = TmpKey + 1 Else TmpKey = 1
                    TmpSrc = SrcAsc Xor Asc(Mid(Key, TmpKey, 1))
                    ' This undoes the Mod 255 from encryption. With Keyact 200 and an XOR result
                    ' of 10, the character becomes 255+10-200=65.
                    If TmpSrc <= Keyact Then
                        TmpSrc = 255 + TmpSrc - Keyact
                    Else
                        TmpSrc = TmpSrc - Keyact
                    End If
                    Res = Res & Chr(TmpSrc)
                    ' The next character is chained on the cipher byte, not the decoded one, which
                    ' mirrors what encryption does.
                    Keyact = SrcAsc
                Next i
            End If

            Crypt = Res

    End Function

    Public Function GetBypassInfo(ByRef LicenseName As String, ByRef LType As Integer) As String
        Try

        Catch Ex As Exception
            WriteLog(Ex)
        End Try
    End Function


    Public Function GetKey(ByRef KeyCode As Integer) As String
        Dim temp As String
        Select Case KeyCode
            Case 1
                temp = "HARD_LICENSE_KEY_PLACEHOLDER"
            Case 2
                temp = "LICENSE_KEY_PLACEHOLDER"
        End Select

        ' Any code other than 1 or 2 leaves temp as Nothing, which Trim turns into an empty
        ' string.
        GetKey = Trim(temp)
    End Function

    Public Function GetUserInfoFromLicense(ByRef LType As Integer) As String

        Dim msg As String
        Dim FPath As String
        Dim i As Integer
        Dim Offset As Integer
        Dim LicenseLine As String

        ' In demo mode no licence file is read, and only LType 2 returns a non-empty value.
        If DemoType > 0 Then
            Select Case LType
                Case 2
                    GetUserInfoFromLicense = AFTAppName & " User"
                Case Else
                    GetUserInfoFromLicense = ""
            End Select
        Else
            i = FreeFile()
            FPath = BuildFilePath("PSIM1.LIC", 4, 0)

            If FileExists(FPath) = True Then
                FileOpen(i, FPath, OpenMode.Input, , OpenShare.Shared)
            Else
                FileClose(i)
                FPath = BuildFilePath("PSIM2.LIC", 1, 0)
                Try
                    ' If neither file can be opened, the program is ended.
                    FileOpen(i, FPath, OpenMode.Input, , OpenShare.Shared)
                Catch ex As Exception
                    MsgBox("Could not find lic file in the System folder or the Application folder")
                    End
                End Try
            End If

            LicenseLine = LineInput(i)
            FileClose(i)
            ' A line that carries a valid checksum is decrypted with key 2; any other line is read
            ' as plain text.
            If CheckString(LicenseLine) = True Then
                msg = Crypt("D", GetKey(2), LicenseLine)
            Else
                msg = LicenseLine
            End If

            Offset = 1

            ' The text holds fields separated by "|". If a needed "|" is missing, the jump to
            ' ExitFunct returns Nothing.
            Do While Mid(msg, Offset, 1) <> "|"
                Offset = Offset + 1
                If Offset > Len(msg) Then GoTo ExitFunct
            Loop

            If LType = 1 Then
                GetUserInfoFromLicense = Left(msg, Offset - 1)
            Else
                msg = Right(msg, Len(msg) - Offset)
                Offset = 1
                Do While Mid(msg, Offset, 1) <> "|"
                    Offset = Offset + 1
                    If Offset > Len(msg) Then GoTo ExitFunct
                Loop
                If LType = 2 Then
                    GetUserInfoFromLicense = Left(msg, Offset - 1)
                ElseIf LType = 3 Then
                    ' LType 3 and 4 both return the trimmed text after the second "|"; only LType
                    ' 3 adds a label in front.
                    GetUserInfoFromLicense = "License Number: " & Trim(Right(msg, Len(msg) - Offset))
                ElseIf LType = 4 Then
                    GetUserInfoFromLicense = Trim(Right(msg, Len(msg) - Offset))
                End If
            End If
        End If
ExitFunct:
    End Function

End Module
