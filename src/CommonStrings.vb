Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Option Compare Text makes every =, &lt;&gt;, Select Case and default InStr comparison in this
''' module ignore letter case. Option Strict Off allows the late-bound calls on LocalObj and
''' implicit Double-to-Integer rounding. In routines that test EXE_Mode, errors are trapped only
''' when it is set: a message box is shown and the routine returns whatever it had assigned so far.
''' Otherwise the error reaches the caller.
''' </summary>
Module CommonStrings
    '
    'These routines assume no visual end user data

    Private CultureInfoObj As New System.Globalization.CultureInfo("en-US", False)

    '---------------------------------------------------------------------------------------
    ' Procedure : AwkError
    ' Purpose   : Lookup error description withe errornum
    '---------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------
    Public Function AwkError(ByVal ErrNum As Integer) As String

        ' Numbers 13 to 16 share "Unknown error.". Any other number, 0 included, matches no case
        ' and returns Nothing.
        Select Case ErrNum
            Case 1
                AwkError = "Cannot open file."
            Case 2
                AwkError = "Line too long."
            Case 3
                AwkError = "Field too long."
            Case 4, 5
                AwkError = "Invalid field index."
            Case 6
                AwkError = "Syntax error."
            Case 7
                AwkError = "Unrecognized variable."
            Case 8
                AwkError = "Unbalanced brackets."
            Case 9
                AwkError = "Division by zero."
            Case 10
                AwkError = "Argument domain error."
            Case 11
                AwkError = "Argument has singularity."
            Case 12
                AwkError = "Overflow."
            Case 13, 14, 15, 16
                AwkError = "Unknown error."
        End Select
    End Function

    '-----------------------------------------------------------------------
    Public Function BuildFormatString(ByRef NumDecPlaces As Integer) As String

        Dim LocalFormatStr As String
        Dim ICount As Integer

        ' For example, 2 decimal places give "#,##0.00". A count of 0 or less gives "#,##0" with
        ' no decimal point.
        LocalFormatStr = "#,##0"
        If NumDecPlaces > 0 Then
            LocalFormatStr = LocalFormatStr & "."
            For ICount = 1 To NumDecPlaces
                LocalFormatStr = LocalFormatStr & "0"
            Next ICount
        End If

        BuildFormatString = LocalFormatStr

    End Function

    ''' <summary>
    ''' For any style other than whole units, CostValue is divided by 10 raised to the integer value
    ''' of UnitStyle. For example, a UnitStyle worth 3 turns 1234567 into 1234.567, which
    ''' NumDecPlaces 1 prints as "1,234.6". NumDecPlaces -1 uses UseFormat as the whole pattern.
    ''' </summary>
    Public Function FormatCostValue(ByVal CostValue As Single, ByRef UnitStyle As COMPDATA.unitstyleEnum, ByRef NumDecPlaces As Integer, Optional ByRef UseFormat As String = "") As String
        'DESCRIPTION: Pass in dollar value and number of decimal places & method, receive
        '   back a formatted string with the dollar value in thousands or millions depending
        '   on the EU variable.
        Dim LocalFormatStr As String
        Dim ICount As Integer

        If EXE_Mode Then On Error GoTo MessageError

        Select Case UnitStyle
            Case COMPDATA.unitstyleEnum.unitstyleWholeUnits  'If no EU then leave alone for full dollar values
            ' CostValue is a Single with about seven significant digits, so large values print
            ' rounded; 123456789 prints as "123,456,792".
            Case Else : CostValue = CostValue / (10 ^ CInt(UnitStyle))
        End Select

        Select Case NumDecPlaces
            Case -1
                LocalFormatStr = UseFormat
            Case Else
                LocalFormatStr = "#,##0"
                If NumDecPlaces > 0 Then
                    LocalFormatStr = LocalFormatStr & "."
                    For ICount = 1 To NumDecPlaces
                        LocalFormatStr = LocalFormatStr & "0"
                    Next ICount
                End If
        End Select

        ' Format applies the current culture, so the group and decimal separators follow the
        ' machine settings even though the pattern is written with "," and ".".
        FormatCostValue = Format(CostValue, LocalFormatStr)

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Format Cost Value " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    ''' <summary>
    ''' LocalObj is used late-bound and needs Width and TextWidth measured in the same units, since
    ''' the margins are subtracted from Width and the result is compared with TextWidth. Repeated
    ''' calls walk a long line: each call returns the next piece in StringToFit and leaves the rest
    ''' in InAndRemainingLine, which is "" when done.
    ''' </summary>
    Public Sub BreakStringToFit(ByRef LocalObj As Object, ByRef InAndRemainingLine As String, ByRef StringToFit As String, Optional ByRef LeftMargin As Integer = 0, Optional ByRef RightMargin As Integer = 0)
        '---------------------------------------------------------------------------------------
        ' Procedure : BreakStringToFit
        ' DateTime  : 7/26/2004 10:30
        ' Purpose   : This routine is specifically designed to break an input string into a portion
        '            that can be printed in an object based on the object's width.
        '            NOTE: The LocalObj can only be a Label, picture box, or form.
        '              the line to be broken is stored in the InAndRemaining line variable.
        '              After the line is cut the InAndRemainingLine is updated with the portion
        '              of the line that was cut and StringToFit becomes the portion that will
        '              fit into the object.  The LeftMargin and RightMargin reduce the width of
        '              the element that is determining how much will fit in the StringToFit.
        '---------------------------------------------------------------------------------------
        '

        Dim TestLen, StrLen, I, MaxWidth As Integer, CutOff As Boolean

        If EXE_Mode Then On Error GoTo MessageError

        ' Trimming first means an all-blank input is caught by the empty check below and never
        ' starts with a break space.
        InAndRemainingLine = Trim(InAndRemainingLine)

        If Len(InAndRemainingLine) = 0 Then
            StringToFit = ""
            Exit Sub
        End If

        'Get width of item on which to base the maximum length of the string
        'which is on the sceen in one line
        MaxWidth = LocalObj.Width - LeftMargin - RightMargin

        'If the whole string fits then no need to break the string
        TestLen = LocalObj.TextWidth(InAndRemainingLine)
        If TestLen <= MaxWidth Then
            StringToFit = InAndRemainingLine
            InAndRemainingLine = ""
            Exit Sub
        End If

        'Determine the overall length of the string
        StrLen = Len(InAndRemainingLine)
        'Estimate the number of characters that fit plus a buffer of 10 characters
        I = CInt(Int(MaxWidth / TestLen * StrLen) + 10)

        'If the I is longer than the entire string, use the entire string
        If I > StrLen Then I = StrLen

        'Determine if the line is longer than the maximum width
        CutOff = False
        ' The starting length scales the character count by the width ratio and adds 10 characters
        ' of slack. For example, MaxWidth 3000, a text width of 6000 and 80 characters start at
        ' 50. Each pass then cuts back to the last space and shrinks by one character until the
        ' piece fits.
        Do
            If I > 0 Then
                'Update the string to be broken with the portion of the string
                'that will fit along with the additional characters
                StringToFit = Left(InAndRemainingLine, I)
                'Look for the last "space" in the string so no words will be cut in two
                I = FindNthCharacterOccurrence(StringToFit, " ", -1)
            End If

            'If a space is not found then the whole portion is used
            If I = 0 Then
                ' With no space left in the slice, the slice is taken whole and the loop ends. One
                ' word wider than LocalObj is thus returned as is instead of looping forever.
                I = Len(StringToFit)
                'If there are no spaces within the string then this last little bit will have
                'to be exited out of to prevent and infinite loop
                CutOff = True
            Else
                'This pares down the string size to be just what will fit in the window
                'First trim any spaces that exist at the beginning or end of the string
                StringToFit = Trim(Left(StringToFit, I))

                'If the string width is less than the width of the box exit, one string is ready
                TestLen = LocalObj.TextWidth(StringToFit)
                If TestLen <= MaxWidth Then
                    CutOff = True
                Else
                    'Decrement I and try again
                    I = I - 1
                End If
            End If
        Loop Until CutOff = True

        'Remove first chars of InAndRemainingLine corresponding to the text that will fit in the lb
        'Then trim the string to make sure that there are no leading or trailing spaces.
        InAndRemainingLine = RightX(InAndRemainingLine, I)
        InAndRemainingLine = Trim(InAndRemainingLine)

        Exit Sub

MessageError:
        MsgBox("FUNCTION: Common String - BreakStringToFit" & Err.Description & " Error Num=" & CStr(Err.Number))

    End Sub


    '---------------------------------------------------------------------------------------
    ' Procedure : IsExactNumberFoundInStr
    ' Modified  : 10/22/97, 2/11/00
    ' Purpose   : Return t/f depending on if number is FOUND in a string
    '             This checks for specific numbers, that do not occur as segments of other
    '             numbers which were matched.
    '             For example, it checks for 1 digit
    '             only match if found at start of string or previous character is non-numeric.
    '             next character also qualifies the match, if numeric then don't match.
    '             This way if you are looking for 0 you will not locate the 0 in 45, or in 405
    '             6 doesn't match 56, and 6 doesn't match 0.6, 6.0
    '             Leading character tested for numeric and if numeric then the string does not
    '               match "55 and 5 - do not match"
    '               Previous procedure might have inserted two zeros for a missing data 32697,0,0,,,0
    '---------------------------------------------------------------------------------------
    Public Function IsExactNumberFoundInStr(ByVal InString As String, ByRef CheckNum As String) As Boolean
        ' Only the first occurrence of CheckNum is tested. "0" in "405,0" gives False even though
        ' a standalone 0 follows. "0" in "32697,0,0" gives True because that first 0 has commas on
        ' both sides.
        Dim InStrNum As Integer

        If EXE_Mode Then On Error GoTo MessageError

        IsExactNumberFoundInStr = True

        'Get position (if any) and initialize
        InStrNum = InStr(InString, CheckNum, CompareMethod.Text)
        If InStrNum = 0 Then
            IsExactNumberFoundInStr = False
        Else
            'Check leading character - only return true if previous character is not numeric
            If InStrNum > 1 Then If IsNumeric(Mid(InString, InStrNum - 1, 1)) = True Or Mid(InString, InStrNum - 1, 1) = "." Then IsExactNumberFoundInStr = False 'Leading is numeric, so don't match

            ' InStrNum now points just past the match. A match at the very end has no following
            ' character to test.
            InStrNum = InStrNum + Len(CheckNum) 'Point to next character

            'Check next character - only return true if next character is not numeric
            If InStrNum <= Len(InString) Then If IsNumeric(Mid(InString, InStrNum, 1)) = True Or Mid(InString, InStrNum, 1) = "." Then IsExactNumberFoundInStr = False 'Next is numeric, so don't match
        End If

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - IsNumberFoundInStr " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ConvertFractionStr
    ' Purpose   : Returns value corresponding to fraction string (eg converts 2-1/2 into 2.5)
    '---------------------------------------------------------------------------------------
    Public Function ConvertFractionStr(ByVal LocalFraction As String) As Single
        ' Accepts a whole part separated by a space or a dash, then an optional "n/d". "2-1/2" and
        ' "2 1/2" give 2.5, "-1/2" gives -0.5 and "3" gives 3.
        Dim IPos As Integer
        Dim Denominator, ParsedValue, IntValue As Single

        If EXE_Mode Then On Error GoTo MessageError

        LocalFraction = Trim(LocalFraction)

        'If space, dash or / then reparse string
        IntValue = 0
        IPos = InStr(LocalFraction, " ", CompareMethod.Text)
        If IPos = 0 Then
            IPos = InStr(LocalFraction, "-", CompareMethod.Text)
        End If
        ' A separator in position 1 is a sign, not a separator, so only one after position 1
        ' splits off the whole part; the remainder is everything after it.
        If IPos > 1 Then
            ParsedValue = CSingle(Left(LocalFraction, IPos - 1), False, False)
            IntValue = ParsedValue
            LocalFraction = RightX(LocalFraction, IPos)
        End If

        IPos = InStr(LocalFraction, "/", CompareMethod.Text)
        If IPos > 1 Then
            ParsedValue = CSingle(Left(LocalFraction, IPos - 1), False, False)
            Denominator = CSingle(RightX(LocalFraction, IPos), False, False)
            ' Single division by a zero denominator yields infinity (NaN for 0/0) rather than
            ' raising an error.
            ConvertFractionStr = IntValue + ParsedValue / Denominator
        Else ' Not a fraction
            ConvertFractionStr = CSingle(LocalFraction, False, False)
        End If

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Convert Fraction Str " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ParseUnitStringInString
    ' Purpose   : Convert Input string into a "base value" number based on the units of the
    '             unit (eg ft, in, miles, etc.).
    '             For example, convert 3ft 8in 4ml to 91.57818
    '             Note: compares g to gal unless they are separated by a space (g multiplier vs. gal)
    '             Return conversion factor used to get to base value
    '---------------------------------------------------------------------------------------
    Public Sub ParseUnitStringInString(ByRef LocalString As String, ByRef ChkUnitStr As String, ByRef BaseValue As Single, ByRef ConvertRatio As Single, ByRef StringDone As Boolean)
        ' Called once per unit to build up one value. "3ft 8in" with "ft" and ConvertRatio 12 adds
        ' 3 × 12 = 36 to BaseValue and leaves "8in" in LocalString for the next call. A unit at
        ' position 1 (no number before it), or a unit not found, changes nothing. StringDone is
        ' reset on every call and set only when nothing is left.
        Dim UnitPos As Integer
        Dim UnitValue As Single
        Dim InString As String

        If EXE_Mode Then On Error GoTo MessageError

        ' The first occurrence is taken and case is ignored, so a short unit such as "g" is found
        ' inside a longer one such as "gal".
        UnitPos = InStr(LocalString, ChkUnitStr, CompareMethod.Text)
        StringDone = False
        If UnitPos > 1 Then
            InString = Left(LocalString, UnitPos - 1)
            UnitValue = ConvertFractionStr(InString)
            BaseValue = BaseValue + UnitValue * ConvertRatio

            ' For "3ft 8in", the length is 7 and the unit sits at 2 and is 2 long, so the last 7 -
            ' 1 - 2 = 4 characters, " 8in", remain and are then trimmed.
            LocalString = Trim(Right(LocalString, Len(LocalString) - (UnitPos - 1) - Len(ChkUnitStr)))

            'If string is completely parsed out then set StringDone to true
            If Len(LocalString) = 0 Then StringDone = True
        End If

        Exit Sub

MessageError:
        MsgBox("FUNCTION: Common - Parse Units String in String " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : GetIndexInStringArray
    ' Date      : 6/21/00
    ' Purpose   : Get the index (if present) of a given string in a string array
    '---------------------------------------------------------------------------------------
    Public Function GetIndexInStringArray(ByRef Searchtext As String, ByRef LocalArray() As String, ByRef NumItems As Integer, Optional ByRef MatchCase As Boolean = False, Optional ByRef AllowPartialMatch As Boolean = False, Optional ByRef IgnoreTextAfterParens As Boolean = False, Optional ByRef StartingIndex As Integer = -1) As Integer
        ' Searches LocalArray from StartIndex through NumItems inclusive, so NumItems is the last
        ' index searched, not a count. Returns the first matching index, or -1.
        Dim LocalSearchText, LocalLocalArray As String 'These will be uppercased copies
        Dim NumCharToFind, ILoc, StartIndex As Integer

        If EXE_Mode Then On Error GoTo MessageError

        'Set default to sentinel value for 'not found'
        GetIndexInStringArray = -1

        'If the starting index is less than zero consider it as starting at the beginning of the array
        'if it is above the size of the array or bigger than the last element (NumItems) then
        'set it to one large than numitems and then the for next loop below won't do anything.
        If StartingIndex < 0 Then
            ' A negative StartingIndex starts at LBound, so element 0 is searched too.
            StartIndex = LBound(LocalArray) 'Initialize to first element
        ElseIf StartingIndex > UBound(LocalArray) Or StartingIndex > NumItems Then 'IF TOO LARGE THEN JUST SET TO numitems+1 so that there are no possibilities of valid compares
            ' NumItems + 1 leaves the loop empty, so the result stays -1.
            StartIndex = NumItems + 1
        Else
            StartIndex = StartingIndex
        End If

        If MatchCase Then
            LocalSearchText = Searchtext
        Else
            LocalSearchText = ToUpperAFT(Searchtext)
        End If

        If IgnoreTextAfterParens Then
            ' The text from the first "(" on is dropped, but the space before it is kept. "Pump
            ' (A)" becomes "PUMP " and so does not equal an entry "Pump". A "(" in position 1
            ' leaves the text whole.
            NumCharToFind = InStr(LocalSearchText, "(", CompareMethod.Text)
            If NumCharToFind > 1 Then
                LocalSearchText = Left(LocalSearchText, NumCharToFind - 1)
            End If
        End If

        For ILoc = StartIndex To NumItems
            If MatchCase Then
                LocalLocalArray = LocalArray(ILoc)
            Else
                LocalLocalArray = ToUpperAFT(LocalArray(ILoc))
            End If

            If IgnoreTextAfterParens Then
                NumCharToFind = InStr(LocalLocalArray, "(", CompareMethod.Text)
                If NumCharToFind > 1 Then
                    LocalLocalArray = Left(LocalLocalArray, NumCharToFind - 1)
                End If
            End If

            ' Each element is tested for an exact match and then, if allowed, for containing the
            ' search text, before moving on. With AllowPartialMatch, an earlier element that
            ' merely contains the text therefore wins over a later exact match.
            If LocalSearchText = LocalLocalArray Then
                GetIndexInStringArray = ILoc
                Exit For

            ElseIf AllowPartialMatch Then
                If InStr(LocalLocalArray, LocalSearchText, CompareMethod.Text) > 0 Then
                    GetIndexInStringArray = ILoc
                    Exit For
                End If

            End If
        Next ILoc

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Get Index In String Array " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   dbgPrintString
    '   Description:    This will create a string that contains a control character point
    ' to be wherever iPos is pointing.
    ' ^^^123 ^ 456^^^ - control character at 123 456^ is what will be displayed
    ' Optional leading chars are for adding something to the front of the string, but still
    '   allowing the output to be numbered from zero
    '   IPos=22 ,S:XX03,,,XX20,,14,,, or XX06,,14,,,XX09,,,,,,XX03,,14,,,,14,,,,,,,
    '   S: is the leading
    '   '    XX06,,14,,,XX09,,,,,,XX03,,14,,,,14,,,,,,,
    '        Automatically prints out 60 characters to the right and 20 characters to the left of IPos
    '        which is the same as 80 characters + the control character ^ for a total length of 481 construct
    '---------------------------------------------------------------------------------------
    ' Modified 8/27/97
    ' Modified 4/28/00  Changed screen width to 60 from 40 to accomodate Powerview wide screens
    '-----------------------------------------------------------------------
    Public Sub dbgPrintString(ByRef IPos As Integer, ByRef LocalString As String, Optional ByRef LOffset As Integer = 20, Optional ByRef ROffset As Integer = 60, Optional ByRef LeadingChars As String = "")
        Dim LeftOffset, RightOffset As Double
        Dim StrLen As Double
        Dim InsertChar As String

        StrLen = Len(LocalString)

        ' The window is clipped to the string. With IPos 5, only 4 characters precede it; with a
        ' 30-character string and IPos 25, only the 6 characters from IPos on are taken. "^|^" is
        ' placed just before the character at IPos.
        If LOffset >= IPos Then
            LeftOffset = IPos - 1
        Else
            LeftOffset = LOffset
        End If

        If ROffset + IPos > StrLen Then
            RightOffset = StrLen - IPos + 1
        Else
            RightOffset = ROffset
        End If

        If IPos > 0 And IPos <= StrLen Then
            InsertChar = LeadingChars
            If IPos > LeftOffset Then
                InsertChar = InsertChar & Mid(LocalString, IPos - LeftOffset, LeftOffset)
            End If
            InsertChar = InsertChar & "^|^"
            If RightOffset > 0 Then
                InsertChar = InsertChar & Mid(LocalString, IPos, RightOffset)
            End If
        Else
            InsertChar = LeadingChars & Mid(LocalString, System.Math.Max(1, IPos - LeftOffset), System.Math.Max(0, LeftOffset)) & " **** error: beyond of string - length =" & ToSTR(StrLen) & " pos = " & ToSTR(IPos)
        End If
    End Sub


    '-----------------------------------------------------------------------
    '   Sub Name:   dbgScenarioStringCompare
    '   Description:    This will illustrate the scenario and parent file
    ' with the control characters at the appropriate position.
    '---------------------------------------------------------------------------------------
    ' Modified 8/27/97
    '-----------------------------------------------------------------------
    Public Sub dbgScenarioStringCompare(ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentPos As Integer, ByRef ParentString As String)

        ' Shows the same neighborhood in both strings, 20 characters before and 60 after each
        ' position, labelled "S: " for scenario and "P: " for parent.
        dbgPrintString(IPos, ScenarioString, 20, 60, "S: ")
        dbgPrintString(ParentPos, ParentString, 20, 60, "P: ")

    End Sub

    'Start PGSSAddin Functions
    '************************************************************************************
    'This function fills the combobox on a grid cell depending on the cell (comboindex)
    'and operations to be displayed (for add).
    'Alternatelist is set to 1 if only the first choice should be in the list.
    Public Function FillGEPipeGridComboLists(ByRef ComboIndex As Integer, Optional ByRef AlternateList As Integer = 0) As String
        Dim ReturnString As String = "|" 'Initiates combo with no text
        Dim ListString As String = ""
        Dim TextIndex As Integer

        ' Returns the choices as one "|"-separated string with a trailing "|". ComboIndex 1 with
        ' AlternateList 0 gives "Replace With|Add|", and with AlternateList 1 just "Replace
        ' With|". Any ComboIndex or AlternateList value without a case gives "", including
        ' ComboIndex 5 with AlternateList 1.
        Select Case ComboIndex

            ''''case1 - add command
            Case 1
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''case2 - update command
            Case 2
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''case3 - removecommand
            Case 3
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''case4 - modifycommand
            Case 4
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Update
                    '4.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 3
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''case6 - reinterpret command
            Case 6
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2 'Add
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 4 'Remove
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''for cell 8 - keywords for commands with heat transfer fields.
            Case 8
                ' The heat transfer cells (8 to 13) ignore AlternateList. Their list always opens
                ' with "Replace All", in some cases followed by "Add", then the separator line
                ' from index 13, then "Data Application" and the data kinds.
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"

                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 9 'Single Phase Convection coefficient
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12 'HT Area ratio
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"

                ''''case9 - convection coefficientcommand
            Case 9
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular Application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 10
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 11
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                ''''case10 - conductivity command
            Case 10
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular Application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 9
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                ''''case11 - thickness command
            Case 11
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 2
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular Application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 10
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 11
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                ''''case12 - conductivity command
            Case 12
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 2
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular Application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 10
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 11
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                ''''case13 - ht area ratioe
            Case 13
                TextIndex = 1
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 2
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 13 '"-----------------"
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 5 'Regular Application data
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 10
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 11
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                TextIndex = 12
                ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                ''''case 14 for material properties
            Case 14
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '4.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
                ''''case5 -  data application (still have to enter for pipe grid)
            Case 5
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEPipeGridComboListText(TextIndex) & "|"
                End Select
        End Select
        FillGEPipeGridComboLists = ListString
    End Function

    'Function FormatIntValue
    '---------------------------------------------------------------------------------------
    ' Procedure : FormatIntValue
    ' Date      : 10/9/03
    ' Purpose   : This function takes in an integer and a number of spaces and builds a
    '             formatted string.
    '---------------------------------------------------------------------------------------
    Public Function FormatIntValue(ByRef InputVal As Integer, ByRef NumPlaces As Integer, Optional ByRef MaxValue As Integer = 0) As String
        ' Right-aligns the number in a field of NumPlaces characters, or, when MaxValue is not 0,
        ' of as many characters as MaxValue has. For example, 7 with NumPlaces 3 gives "  7", and
        ' with MaxValue 1500 gives "   7". A value already that long or longer comes back
        ' unpadded, and a minus sign counts toward the length.
        Dim ReturnString As String
        Dim OriginalLength As Integer
        Dim OutputLength As Integer  'Variable that captures the length of the string to be printed out

        ReturnString = ToSTR(InputVal)
        OriginalLength = Len(ReturnString)
        'If a value for maxvalue is not supplied then numplaces drive the output length.
        'otherwise length len(TOSTR(maxvalue)) drives the output length.
        If MaxValue = 0 Then
            OutputLength = NumPlaces
        Else
            OutputLength = Len(ToSTR(MaxValue))
        End If

        If OriginalLength >= OutputLength Then
            FormatIntValue = ReturnString
        Else
            'Initialize the return string so that it is filled with spaces to be the correct length
            FormatIntValue = Space(OutputLength)
            'use Mid function to replace the blanks at the beginning of the string line
            'with the actual number
            Mid(FormatIntValue, OutputLength - OriginalLength + 1) = ReturnString
        End If
    End Function

    'Function GetGEPipeGridComboListText
    '************************************************************************************
    'This function takes in the number passed from fillgecolumnGridcombolist function
    'and returns the appropriate text.  This function works for all gecolumnGrid combolists
    Public Function GetGEPipeGridComboListText(ByRef TextIndex As Integer) As String
        ' Indexes 6 to 8 and anything above 13 have no case and return Nothing.
        ' GetGEPipeGridComboListEnum matches against these same strings, so changing one also
        ' changes the reverse lookup.
        Select Case TextIndex
            Case 0
                GetGEPipeGridComboListText = "Replace With"
            Case 1
                GetGEPipeGridComboListText = "Replace All"
            Case 2
                GetGEPipeGridComboListText = "Add"
            Case 3
                GetGEPipeGridComboListText = "Update"
            Case 4
                GetGEPipeGridComboListText = "Remove"
            Case 5
                GetGEPipeGridComboListText = "Data Application"
            Case 9
                GetGEPipeGridComboListText = "Convection Data"
            Case 10
                GetGEPipeGridComboListText = "Conductivity Data"
            Case 11
                GetGEPipeGridComboListText = "Thickness"
            Case 12
                GetGEPipeGridComboListText = "HT Area Ratio"
            Case 13
                GetGEPipeGridComboListText = "--------------------"
        End Select
    End Function

    ''' <summary>
    ''' Every index from 0 to 13 is tested and the last match wins. Unmatched text returns 0, the
    ''' same as "Replace With". Indexes 6 to 8 have no text, so their result is Nothing, which VB's
    ''' = treats as equal to ""; an empty ComboText therefore returns 8.
    ''' </summary>
    Public Function GetGEPipeGridComboListEnum(ByRef ComboText As String) As Integer
        Dim i As Integer
        For i = 0 To 13
            If ComboText = GetGEPipeGridComboListText(i) Then
                GetGEPipeGridComboListEnum = i
            End If
        Next
    End Function

    ''' <summary>
    ''' Removes every occurrence, ignoring letter case, and trims the input as a side effect. Blank
    ''' input gives "".
    ''' </summary>
    Public Function StripCharacter(ByRef TextString As String, ByRef StripString As String) As String
        '
        'This function strips the second character and returns the remaining string.
        'This is used in strip used marks, frames, etc.
        'Does replace with "" and does not replace to next comma
        StripCharacter = ReplaceStringWithString(TextString, StripString, "")
    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   FileNameWithoutExtension
    '   Description:    Strips the name after ./ so that output file sets
    '   are correctly associated with a single file name. (i.e. mine.pm.bak)
    '   This function strips after the LAST dot assuming that the FileName
    '   is in the format is NAME.EXTENSION1.EXTENSION2 (.bak)
    '   Modification history:
    ' 11/29/96 Copied from PGSS 1.10.61
    '-----------------------------------------------------------------------
    Public Function FileNameWithoutExtension(Optional ByRef FileName As String = "") As String
        ' Only the text from the last dot on is removed: "mine.pm.bak" gives "mine.pm", and a name
        ' with no dot comes back unchanged. The scan covers the whole path, so a dot in a folder
        ' name counts when the file itself has none. An empty FileName uses ProjectName instead.
        Dim LastDotPos, ILoc As Integer
        Dim LocalName As String

        ' If the file name is blank, use the global ProjectName
        If Len(FileName) = 0 Then
            LocalName = ProjectName
        Else
            LocalName = FileName
        End If

        LastDotPos = 0
        For ILoc = Len(LocalName) To 1 Step -1
            If Mid(LocalName, ILoc, 1) = "." Then
                LastDotPos = ILoc
                Exit For
            End If
        Next ILoc

        If LastDotPos > 0 Then
            LocalName = Left(LocalName, LastDotPos - 1)
        End If

        FileNameWithoutExtension = LocalName

        Exit Function

    End Function

    '----------------------------------------------------------------------------
    '   Function Name:  GetStringBeforeDelimeter
    '   Description:    Returns the substring consisting of the text in InString
    ' upto a SPACE or LINEFEED.
    '   Modification history:
    ' 02/22/99      Created
    '----------------------------------------------------------------------------
    Public Function GetStringBeforeDelimiter(ByVal InString As String, Optional ByVal StartPos As Integer = 1, Optional ByVal Delim As TextDelimEnum = TextDelimEnum.CRLFDelim) As String
        ' Only a space or the vbCrLf pair count as delimiters; a lone LF does not. With neither
        ' present, the word runs to the end of the string.
        Dim ILoc2, LastLoc As Integer

        ' Find position of the first delimeter after the starting position
        LastLoc = InStr(StartPos, InString, " ")
        If Delim = TextDelimEnum.NullDelim Then Return Mid(InString, StartPos).Split(vbNullChar)(0)

        ' Find position of any linefeeds
        ILoc2 = InStr(StartPos, InString, vbCrLf)

        ' Use the lowest position between the delimeter and the linefeed
        If LastLoc > 0 And ILoc2 > 0 Then
            ' With both delimiters present, the word ends one character before the nearer of the
            ' two.
            LastLoc = CommonNumbers.Minimum(LastLoc, ILoc2) - 1
        ElseIf ILoc2 > 0 Then
            LastLoc = ILoc2 - 1
        ElseIf LastLoc > 1 Then
            LastLoc = LastLoc - 1
        End If

        ' If a lastloc of 0 was returned, there is a single word. Therefore
        ' the ending location of that word is the end of the string.
        If LastLoc <= 0 Then LastLoc = Len(InString)

        ' If the ending location is equal to or before the starting
        ' location then there is no possible place for a break. Therefor,
        ' set LastLoc to the same point as the StartPos;
        If LastLoc - StartPos + 1 < 1 Then LastLoc = StartPos


        ' The length never drops below 1. When StartPos sits on a delimiter, that character is
        ' returned, and past the end Mid gives "".
        GetStringBeforeDelimiter = Mid(InString, StartPos, LastLoc - StartPos + 1)

        Exit Function

    End Function


    '-----------------------------------------------------------------------
    '   Function Name:    BuildPumpConfigReferToText
    '   Description:    Write out a Pump Configuration name including the
    '                   parameters that make it unique
    '   Modification History
    ' 07/17/98      Created
    '-----------------------------------------------------------------------
    Public Function BuildPumpConfigReferToText(ByRef LocalConfig As CPumpConfiguration) As String
        Dim LocalName As String

        If EXE_Mode Then On Error GoTo MessageError

        With LocalConfig
            ' For example, RPM 1750, diameter 12.5 in and name "A" give "RPM= 1750 - Impeller=
            ' 12.5 in (A)". An empty ConfigName leaves off the parentheses.
            LocalName = "RPM= " & ToSTR(.RPM) & " - Impeller= " & ToSTR(.ImpellerDia) & " " & .ImpellerDiaUnits
            If Len(.ConfigName) > 0 Then LocalName = LocalName & " (" & .ConfigName & ")"
        End With

        BuildPumpConfigReferToText = LocalName

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Build Pump Config ReferTo Text " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   Clean_String
    '   Description:    This will clean out a string for use as a file name
    '   Modification history:
    ' 8/7/97
    '-----------------------------------------------------------------------
    Public Function Clean_String(ByVal InString As String) As String
        ' After trimming, replaces every CR, LF and comma with a space, one for one, so the length
        ' is kept and inner runs of spaces stay; "a," & vbCrLf & "b" gives "a   b". After an error
        ' in EXE mode the result is "".
        Dim LocalString As String
        Dim ILoc As Integer

        If EXE_Mode Then On Error GoTo MessageError

        Clean_String = ""

        'Initailize the return string
        LocalString = Trim(InString)

        For ILoc = 1 To Len(InString)
            If Mid(LocalString, ILoc, 1) = Chr(13) Then
                Mid(LocalString, ILoc, 1) = " "
            ElseIf Mid(LocalString, ILoc, 1) = Chr(10) Then
                Mid(LocalString, ILoc, 1) = " "
            ElseIf Mid(LocalString, ILoc, 1) = "," Then
                Mid(LocalString, ILoc, 1) = " "
            End If
        Next ILoc

        Clean_String = LocalString

    StopRoutine:
        Exit Function

    MessageError:
        MsgBox("FUNCTION: Common - Clean String " & Err.Description & " Error Num=" & CStr(Err.Number))
        Resume StopRoutine

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   Non_vbCrLf_String
    '   Description:    This will remove the VB default character for a new line
    '   Modification history:
    ' 4/10/00
    '-----------------------------------------------------------------------
    Public Function Non_vbCrLf_String(ByVal InString As String) As String
        ' A CRLF pair becomes one space, and a lone CR or LF becomes one space each; "a" & vbCrLf
        ' & "b" gives "a b". The loop bound is fixed at the start, and positions past the
        ' shortened end read as "" and match nothing.
        Dim LocalString As String
        Dim ILoc As Integer

        If EXE_Mode Then On Error GoTo MessageError

        LocalString = InString

        For ILoc = 1 To Len(LocalString)
            If Mid(LocalString, ILoc, 2) = vbCrLf Then
                LocalString = Left(LocalString, ILoc - 1) & " " & RightX(LocalString, ILoc + 1)
            ElseIf Mid(LocalString, ILoc, 1) = Chr(13) Then
                Mid(LocalString, ILoc, 1) = " "
            ElseIf Mid(LocalString, ILoc, 1) = Chr(10) Then
                Mid(LocalString, ILoc, 1) = " "
            End If
        Next ILoc

        Non_vbCrLf_String = LocalString

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Non_vbCrLf_String " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    Public Sub SwapStrings(ByRef Item1 As String, ByRef Item2 As String)
        '
        'This takes two string variables and swaps the values.
        '
        Dim Buffer1 As String

        Buffer1 = Item1
        Item1 = Item2
        Item2 = Buffer1

    End Sub
    'This function takes a string that indicates the fluids available in a file, converts
    'a combination of vbnewline (chr(21)) and the return to a comma.
    'Optional variable TrimString indicates whether the orignal string should be trimmed
    'on both ends or not, default is true.
    '***************************** Function AddFluidComma*****************************************
    Public Function AddFluidComma(ByVal OrigFluid As String, Optional ByRef TrimString As Boolean = True) As String
        ' This is the reverse of RemoveFluidComma: each Chr(21) becomes a comma. Every search
        ' restarts at position 1, which still ends because a comma never matches Chr(21). Blank
        ' input, after the optional trim, gives "".
        Dim newFluidString As String
        Dim FluidSearchString As String
        Dim IPos As Integer
        Dim StartPos As Short

        StartPos = 1
        FluidSearchString = Chr(21)
        'trimm the original fluid and put into new string or just put original string into new
        'fluidstring
        If TrimString Then
            newFluidString = Trim(OrigFluid)
        Else
            newFluidString = OrigFluid
        End If
        If Len(newFluidString) = 0 Then
            AddFluidComma = ""
        Else
            'Parse the string and replace all chr(21) with a comma.
            Do
                IPos = InStr(StartPos, newFluidString, FluidSearchString, CompareMethod.Text)
                If IPos > 1 Then
                    newFluidString = Left(newFluidString, IPos - 1) & "," & Mid(newFluidString, IPos + 1, Len(newFluidString) - IPos)
                ElseIf IPos = 1 Then
                    newFluidString = "," & Mid(newFluidString, IPos + 1, Len(newFluidString) - IPos)
                End If
            Loop Until IPos = 0
            If TrimString Then
                AddFluidComma = Trim(newFluidString)
            Else
                AddFluidComma = newFluidString
            End If
        End If
    End Function

    '*************************************************************************
    '   Function Name:  AddNotesCRLF
    '   Description:    This takes any string that has a character used to replace #chr(21)
    ' a carriage return and returns the corresponding vbcrlf version.
    'Optional variables:    ReplaceChar is the character that is replaced with the CRLF.,
    '   Modification history:
    ' 11/18/02      Created
    '*************************************************************************
    Public Function AddNotesCRLF(ByVal OrigNotes As String, Optional ByRef ReplaceChar As String = "", Optional ByRef TrimString As Boolean = True) As String

        ' ReplaceChar is ByRef, so a variable the caller passes holding "" comes back holding
        ' Chr(21).
        If ReplaceChar = "" Then ReplaceChar = Chr(21)

        If TrimString Then
            ' OrigNotes must not be Nothing, since Replace is called on it. The .NET Trim removes
            ' all leading and trailing white space, line breaks included, so a marker at either
            ' end loses its break.
            AddNotesCRLF = OrigNotes.Replace(ReplaceChar, vbCrLf).Trim
        Else
            AddNotesCRLF = OrigNotes.Replace(ReplaceChar, vbCrLf)
        End If

    End Function

    '****************************************************************************************
    '*************************Fucntion AddParen**********************************************
    '****************************************************************************************
    Public Function AddParen(ByRef InString As String, Optional ByRef AddSpaces As Boolean = False) As String
        Dim OutString As String

        ' AddSpaces pads outside the parentheses, so "x" gives " (x) ".
        OutString = "(" & InString & ")"
        If AddSpaces Then
            OutString = " " & OutString & " "
        End If
        AddParen = OutString
    End Function

    '****************************************************************************************
    '*************************Function AddBrackets**********************************************
    '****************************************************************************************
    Public Function AddBrackets(ByRef InString As String, Optional ByRef AddSpaces As Boolean = False) As String
        Dim OutString As String

        OutString = "[" & InString & "]"
        If AddSpaces Then
            OutString = " " & OutString & " "
        End If
        AddBrackets = OutString
    End Function

    '****************************************************************************************
    '*************************Function AreAllFieldsNull**********************************************
    '****************************************************************************************
    Public Function AreAllFieldsNull(ByRef TotalString As String, ByVal IPos As Integer) As Boolean
        'This function simpley scans the string TotalString starting at position IPos
        'looking for a character that is not a comma.  If any other characters are
        'found then the return function is false, otherwise it is true.
        '
        Dim StringLoc As Integer
        ' Returns True when everything from IPos on is commas, or when IPos is past the end. A
        ' space counts as data, so ", ," gives False.
        Dim FieldsPresent As Boolean

        If EXE_Mode Then On Error GoTo MessageError

        FieldsPresent = False                                        'Initialize the return boolean
        For StringLoc = IPos To Len(TotalString)                     'For the length of the string
            If Mid(TotalString, StringLoc, 1) <> "," Then            'if there is a comma then do nothing
                FieldsPresent = True                                 'otherwise a field data is found
                Exit For
            End If
        Next StringLoc
        AreAllFieldsNull = Not (FieldsPresent)                       'Return the opposite of fieldspresent
        Exit Function                                                'Exit the function
MessageError:
        MsgBox("FUNCTION: Common - Are All Fields Null " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function
    '****************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' This routine compares the input values.
    ' Modification history:
    '
    ' Modification History:
    ' 12/15/94      Open routine from PGSS1.04 prog_save function.
    '
    '********************************************************************************************
    Public Sub CompareDataString(ByRef ActionType As Integer, ByRef TotalString As String, ByRef TempString As String, ByRef TempString2 As String, ByRef DataUsed As datasourceEnum, ByRef OverallDataSource As datasourceEnum, ByRef ErrFlag As Integer, ByRef ErrFlag2 As Integer, Optional ByRef CounterFieldFlag As Integer = 0)
        'action types: 1. save - replace parent to show that scenario data was compared to it (, vs. ,,)
        '              2. normal - compare scenario to parent, stick in value, if no data, return ,-,
        '              3. saveas  - compare scenario data to parent values ,150,-150,
        '              4. ackdiag - compare scenario - if scenario has data then use scenario data
        'errflag and errflag2 - indicate amount of data missing from file reading
        '               = -1 have data for the extraction point, = 0 no data missing from file, > 0
        'DataUsed - returns if scenario data used then show "," otherwise show ",-," in file output
        'OverallDataSource Indicates if the current fields are being compared are attached to a
        '   a scenario or not (yes if scenario=1)
        'CounterFieldFlag - if set to 1 or two don't return scenario dalta seperated with a minus (-)
        '   useful in DELTA calculations where not separating fields does not make sense.

        ' Check Error values
        If EXE_Mode Then On Error GoTo MessageError

        ' Save (1) and ackdiag (4) write one value whatever happened. Compare (2) and saveas (3)
        ' write the scenario value only where it differs. Any other ActionType appends nothing and
        ' leaves DataUsed as the caller passed it, and the final check still reads that value.
        If ActionType = 1 Or ActionType = 4 Then
            If ErrFlag = 0 Then
                If CounterFieldFlag = 1 Then
                    ' With CounterFieldFlag 1, a scenario value starting with "-" means "same as
                    ' parent", so the parent value is written in its place. For example, scenario
                    ' "-150" with parent "150" writes ",150".
                    If Left(TempString, 1) = "-" Then
                        TotalString = TotalString & "," & TempString2
                        DataUsed = datasourceEnum.datasourceParent
                    Else
                        TotalString = TotalString & "," & TempString
                        DataUsed = datasourceEnum.datasourceScenario
                    End If
                Else
                    TotalString = TotalString & "," & TempString
                    DataUsed = datasourceEnum.datasourceScenario
                End If
            ElseIf ErrFlag > 0 And ErrFlag2 > 0 Then
                'This indicates that an update existing is performed for a scenario where
                'critical data is not present in the file.
            Else
                ' This branch is reached for a negative ErrFlag, or for a positive ErrFlag while
                ' ErrFlag2 is not positive, and it keeps the parent value. When both flags are
                ' positive, the branch above appends nothing, so TotalString gains no field at all
                ' for this value.
                TotalString = TotalString & "," & TempString2
                DataUsed = datasourceEnum.datasourceParent
            End If
        ElseIf ActionType = 2 Or ActionType = 3 Then
            ' For example, scenario "150" and parent "120" append ",150". Equal values append ","
            ' on its own, ",-150" with CounterFieldFlag 1, or ",150" with CounterFieldFlag 2. The
            ' comparison ignores letter case.
            If TempString <> TempString2 Then
                TotalString = TotalString & "," & TempString
                DataUsed = datasourceEnum.datasourceScenario
            ElseIf CounterFieldFlag = 1 Then
                ' The leading minus marks an unchanged counter value. The "-" test in the save
                ' branch above relies on it to pick the parent value.
                TotalString = TotalString & "," & "-" & TempString
                DataUsed = datasourceEnum.datasourceParent
            ElseIf CounterFieldFlag = 2 Then
                TotalString = TotalString & "," & TempString
                DataUsed = datasourceEnum.datasourceScenario
            Else
                TotalString = TotalString & ","
                DataUsed = datasourceEnum.datasourceParent
            End If
        End If

        ' OverallDataSource is never set back to parent here, so once raised it stays at scenario
        ' across calls.
        If DataUsed = datasourceEnum.datasourceScenario Then OverallDataSource = datasourceEnum.datasourceScenario

        Exit Sub

MessageError:
        MsgBox("FUNCTION: Common - Compare Data String " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Sub

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' This routine compares the input values for a fixed number of items
    ' Modification history:
    ' 8/31/00       Created
    ' Modified 10/28/04 Added IF statements for Fog SKIPDATA
    ' Modified 2/26/08 Added numParentVariables so that the variable loops equal
    '        number of variables in the scenario file rather than the number in the parent file/
    ' Modified 9/10/13 Added code to set dataorgins for pipe objects (based on compare file routines in prog_save
    '''' renamed from CompareVariableData to CompareVariableDataString on 9/12/13
    ' Modified 10/4/13 - this update also changed how missing SCENARIO data is handled.
    '
    ' Modified 6/25/15 - CounterFieldFlag indicates if no separator field should be
    ' entered in the data line or if a minus sign should be entered in the line to help
    ' differentiable between the scenario and parent field output.
    '********************************************************************************************

    Public Sub CompareVariableDataString(ByRef ActionType As Integer, ByRef ObjType As Integer, ByRef SlotNumber As Integer, ByRef NumVariables As Integer, ByRef TotalString As String, ByRef ScenarioCount As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentCount As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, ByRef OverallDataSource As datasourceEnum, ByRef ScenarioName As String, Optional ByRef CounterFieldFlag As Integer = 0, Optional ByRef SkipData As Boolean = False, Optional ByRef NumParentVariables As Integer = -999)
        'action types: 1. save - replace parent to show that scenario data was compared to it (, vs. ,,)
        ' 'actiontypes 2. compare 3. saveas                                      '             '              4. ackdiag - compare scenario - if scenario has data then use scenario data
        '3. saveas  - compare scenario data to parent values ,150,-150,

        'datasource - show scenario usage if any scenariodata is used
        ' check error values
        Dim DataUsed As datasourceEnum
        ' Copies one block of repeated fields (ScenarioCount or ParentCount groups of NumVariables
        ' fields) into TotalString. Whichever branch runs, both reading positions are moved past
        ' their block, so the next call starts at the next block. The branches are: sizes differ
        ' with scenario data present; sizes differ with a negative ScenarioCount (no scenario
        ' data); or sizes match and fields are compared one by one.
        Dim eCode As Integer
        Dim ErrCode As Integer
        Dim ParentErrCode As Integer
        Dim TempString As String
        Dim TempString2 As String
        Dim ScenarioLoop As Integer
        Dim VariableLoop As Integer


        ' Below, a negative NumParentVariables is replaced with NumVariables. Because it is ByRef,
        ' a variable the caller passes for it keeps that new value.
        If EXE_Mode Then On Error GoTo MessageError

        'Need to cycle through the variables for both the scenario and parent variables
        'if NumParentVariables is not supplied
        If NumParentVariables < 0 Then NumParentVariables = NumVariables

        ' If the current data and parent data are not equal then load all scenario data

        If (ScenarioCount <> ParentCount Or NumVariables <> NumParentVariables) And ScenarioCount >= 0 Then

            'Added Loop for Variables in the scenario array
            For ScenarioLoop = 1 To ScenarioCount
                ' When the block sizes differ there is nothing to pair field by field, so every
                ' scenario field is written as is, with no parent comparison. For example, 2
                ' scenario groups of 3 fields append 6 values.
                For VariableLoop = 1 To NumVariables
                    GetStringData(ScenarioString, IPos, SepType, TempString, ErrCode, True)
                    If SkipData = False Then
                        ' SkipData still reads each field so that IPos advances. It only
                        ' suppresses the output.
                        TotalString = TotalString & "," & TempString
                    End If
                Next VariableLoop
            Next ScenarioLoop

            For ScenarioLoop = 1 To ParentCount
                For VariableLoop = 1 To NumParentVariables
                    ' The parent values are read only to move ParentPos past the parent block.
                    ' TempString2 is not used afterwards.
                    GetStringData(ParentString, ParentPos, SepType, TempString2, ParentErrCode, True)
                Next VariableLoop
            Next ScenarioLoop
            'Include logic for add

            If ActionType = 4 Then
                'Set data source. Loops through application names
                If ObjType = 2 Then ' Pipe
                    ' For ackdiag, the slot is tagged with ScenarioName as its data origin.
                    ' ObjType 2 goes to PipeObj(0) and ObjType 1 to AllJctTypeObj; other types are
                    ' not tagged.
                    PipeObj(0).SetDataOrigin(SlotNumber, ScenarioName)
                ElseIf ObjType = 1 Then '#Junction
                    AllJctTypeObj.SetDataOrigin(SlotNumber, ScenarioName)
                End If
            End If

            ' Any size difference marks the whole record as scenario data.
            OverallDataSource = datasourceEnum.datasourceScenario

        ElseIf ((ScenarioCount <> ParentCount Or NumVariables <> NumParentVariables) And ScenarioCount < 0) Then
            'If the current data and parent data are not equal then load all scenario data

            'Changed loop so that the parentcount specifies the size of the loop so
            'that all variables are cycled through.
            For ScenarioLoop = 1 To ParentCount
                For VariableLoop = 1 To NumParentVariables
                    ' A negative ScenarioCount means the scenario holds no values for this block.
                    ' Each parent field is therefore passed through CompareDataString with an
                    ' empty scenario value and ErrFlag -1, which for save and ackdiag writes the
                    ' parent value.
                    TempString = ""
                    ErrCode = -1
                    GetStringData(ParentString, ParentPos, SepType, TempString2, eCode, True)
                    If SkipData = False Then
                        CompareDataString(ActionType, TotalString, TempString, TempString2, DataUsed, OverallDataSource, ErrCode, eCode)
                    End If
                Next VariableLoop
            Next ScenarioLoop

            ' Counts at or below -9990 are the "-0" marker that SetCounterFieldInfo turns into
            ' -9999, and that case has no scenario fields to skip. Otherwise the absolute count
            ' gives the number of groups to skip; for example, ScenarioCount -2 with 3 variables
            ' skips 6 fields.
            If ScenarioCount > -9990 Then
                For ScenarioLoop = 1 To NumVariables * System.Math.Abs(ScenarioCount)
                    GetStringData(ScenarioString, IPos, SepType, TempString, eCode, True)
                Next ScenarioLoop
            End If

        Else
            ' Same-sized blocks are paired field by field, with both positions advancing together.
            ' ParentCount drives the loop because the counts are equal here.
            For ScenarioLoop = 1 To ParentCount
                For VariableLoop = 1 To NumVariables
                    GetStringData(ScenarioString, IPos, SepType, TempString, ErrCode, True)
                    GetStringData(ParentString, ParentPos, SepType, TempString2, eCode, True)
                    If SkipData Then
                        'DO NOTHING
                    Else
                        ' Only CounterFieldFlag 2 is passed on. Flag 1 is not forwarded, so in
                        ' this path equal fields come out as empty fields rather than "-value".
                        If CounterFieldFlag = 2 Then
                            'NO COUNTER FIELD - ONLY RETURN SCENARIODATA IF IT IS DIFFERENT otherwise just enter a comma.
                            CompareDataString(ActionType, TotalString, TempString, TempString2, DataUsed, OverallDataSource, ErrCode, eCode, CounterFieldFlag)
                        Else
                            CompareDataString(ActionType, TotalString, TempString, TempString2, DataUsed, OverallDataSource, ErrCode, eCode)
                        End If
                        If DataUsed = datasourceEnum.datasourceScenario Then OverallDataSource = datasourceEnum.datasourceScenario
                    End If
                Next VariableLoop
            Next ScenarioLoop

        End If

        Exit Sub

MessageError:
        MsgBox("FUNCTION: Common - Compare Variable DataString " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : CompareAddDeleteData
    ' DateTime  : 11/10/2007 09:52
    ' Purpose   : Gets parameter data from the Scenario and Parent Data to determine
    '             the operations for Add and Remove commands based on values in the 0 lines (1=add, 2=remove...)
    '---------------------------------------------------------------------------------------
    Public Sub CompareAddDeleteData(ByRef ActionType As Integer, ByRef ObjType As Integer, ByRef UseDelFlag As Boolean, ByRef ReadUnits As Boolean, ByRef NumItemsPerSet As Integer, ByRef TotalString As String, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, ByRef OverallDataSource As datasourceEnum, ByRef ScenarioName As String, Optional ByRef ScenarioDataVer As Integer = 9999, Optional ByRef ParentDataVer As Integer = 9999)
        ' Merges set-based records (add and remove lists) from a scenario string and its parent
        ' into TotalString as ",count[,units],field,field,...". Sets are matched only by their
        ' first field, and "%DEL%" and "%ALL%" in that first field carry meaning. Whatever the
        ' ActionType, IPos and ParentPos move past everything read for their side.
        Dim ScenarioNumItems As Integer
        Dim ParentNumItems As Integer
        Dim ECodeSC As Integer
        Dim ECodeP As Integer
        Dim ECodeSC2 As Integer
        Dim ECodeP2 As Integer
        Dim ISet As Integer
        Dim IScen As Integer
        Dim IVbl As Integer
        Dim DataUsed As datasourceEnum
        Dim NumAddedSets As Integer
        Dim SearchFor As String
        Dim ILoc As Integer
        Dim TempString As String
        Dim UnitsString As String
        Dim ParentUnitsString As String
        Dim ScenarioSets(,) As String
        Dim ParentSets(,) As String
        Dim AllSetsStr(,) As String
        Dim SourceSetString As String
        Dim UseString As String

        'Retrieve the scenario data and set up an array for it
        'for scenario assembly V2 and higher, otherwise default to zero
        If ScenarioDataVer >= 2 Then
            ' Only data of version 2 and higher carries these sets. Below that, nothing is read
            ' from the scenario string and it counts as zero sets with units "None".
            GetStringData(ScenarioString, IPos, SepType, TempString, ECodeSC, True)
            If ECodeSC = 0 Then
                ' A count field that fails to read yields zero sets, so no further set fields are
                ' consumed for this side.
                ScenarioNumItems = CInteger(TempString, False)
            Else
                ScenarioNumItems = 0
            End If
            If ReadUnits Then
                GetStringData(ScenarioString, IPos, SepType, UnitsString, ECodeSC2, True)
            Else
                UnitsString = "None"
            End If
            'Dimension a string array for the number of sets plus the titles (so add 1 to both dimensions)
            ReDim ScenarioSets(ScenarioNumItems, NumItemsPerSet)
            ' The arrays are dimensioned (count, NumItemsPerSet), so row 0 and column 0 stay
            ' unused and sets live at 1..count, 1..NumItemsPerSet.
            For ISet = 1 To ScenarioNumItems
                For IVbl = 1 To NumItemsPerSet
                    GetStringData(ScenarioString, IPos, SepType, TempString, ECodeSC, True)
                    ' Fields are trimmed here, so later name and value matches ignore surrounding
                    ' spaces.
                    ScenarioSets(ISet, IVbl) = Trim(TempString)
                Next IVbl
            Next ISet
        Else
            ECodeSC = 0
            ScenarioNumItems = 0
            UnitsString = "None"
            ReDim ScenarioSets(ScenarioNumItems, NumItemsPerSet)
        End If

        'Retreive the Parent data and set up an array for it
        'for parent assembly V2 and higher, otherwise default to zero
        If ParentDataVer >= 2 Then
            ' Same layout as the scenario side, read from ParentString at ParentPos.
            GetStringData(ParentString, ParentPos, SepType, TempString, ECodeP, True)
            If ECodeP = 0 Then
                ParentNumItems = CInteger(TempString, False)
            Else
                ParentNumItems = 0
            End If
            If ReadUnits Then
                GetStringData(ParentString, ParentPos, SepType, ParentUnitsString, ECodeP2, True)
            Else
                ParentUnitsString = "None"
            End If
            'Dimension a string array for the number of sets plus the titles (so add 1 to both dimensions)
            ReDim ParentSets(ParentNumItems, NumItemsPerSet)
            For ISet = 1 To ParentNumItems
                For IVbl = 1 To NumItemsPerSet
                    GetStringData(ParentString, ParentPos, SepType, TempString, ECodeP, True)
                    ParentSets(ISet, IVbl) = Trim(TempString)
                Next IVbl
            Next ISet
        Else
            ECodeP = 0
            ParentNumItems = 0
            ParentUnitsString = "None"
            ReDim ParentSets(ParentNumItems, NumItemsPerSet)
        End If


        'If both files failed to read then there is nothing to compare.
        If ECodeSC <> 0 And ECodeP <> 0 Then
            ' ECodeSC and ECodeP hold the code of the last field read on each side, or 0 below
            ' version 2. This exit therefore needs the final read on both sides to have failed,
            ' and it leaves TotalString untouched.
            Exit Sub
        End If

        ' The combined array below can hold every scenario set and every parent set at once, which
        ' is the most any branch can add. For example, 3 scenario sets and 4 parent sets give room
        ' for 7.
        NumAddedSets = 0

        'Dimension the total data array which captures both scenario and parent data
        '(so that they can be eliminated in the interative portion.
        ReDim AllSetsStr(ParentNumItems + ScenarioNumItems, NumItemsPerSet)

        ' Save and ackdiag (1 and 4) write the full merged list: every scenario set that is not a
        ' deletion, plus every parent set the scenario does not cover. The other actions write
        ' only the differences.
        If ActionType = 1 Or ActionType = 4 Then
            'ReadUnits this data for the save routine
            If ReadUnits Then CompareDataString(ActionType, UseString, UnitsString, ParentUnitsString, DataUsed, OverallDataSource, ECodeSC2, ECodeP2)

            'Cycle through the scenario sets and remove the delete versions from the string that will be saved.
            For IScen = 1 To ScenarioNumItems
                ' With UseDelFlag, a scenario set whose name starts with "%DEL%" is dropped from
                ' the output. Without it, such names are kept as ordinary sets.
                If (Left(ScenarioSets(IScen, 1), 5) <> "%DEL%" Or UseDelFlag = False) Then
                    'Increment the final set counter
                    NumAddedSets = NumAddedSets + 1
                    'Load the actual data into the string variables.
                    For IVbl = 1 To NumItemsPerSet
                        AllSetsStr(NumAddedSets, IVbl) = ScenarioSets(IScen, IVbl)
                    Next IVbl
                End If
            Next IScen

            'Cycle through the parent sets and put in missing data where needed.
            For ISet = 1 To ParentNumItems
                SearchFor = ParentSets(ISet, 1)
                ILoc = 0
                'For the current set of parent data, search the scenario data to see if the same data exists
                'It does then exit loop, if not ILoc will remain at zero indicating that the data is missing
                ' from the scenario and should be included in the output.
                For IScen = 1 To ScenarioNumItems
                    ' Under UseDelFlag, only a "%DEL%" entry with the same name hides the parent
                    ' set. A plain scenario set with that name does not, so the parent set is
                    ' still appended.
                    If UseDelFlag Then
                        'If the Scenario string is marked for deletion then look for the data based on the name
                        If Left(ScenarioSets(IScen, 1), 5) = "%DEL%" Then
                            'Look for exact match including the deletion marker
                            If ScenarioSets(IScen, 1) = "%DEL%" & SearchFor Then
                                ILoc = IScen
                                Exit For
                            End If
                        End If
                    Else
                        'Look for exact match
                        If ScenarioSets(IScen, 1) = SearchFor Then
                            ' Without UseDelFlag, a same-named scenario set stands in for the
                            ' parent set, whatever its other fields hold.
                            ILoc = IScen
                            Exit For
                        End If
                    End If
                Next IScen
                'If ILoc is zero then the data does not exist and has to be added to the new string
                If ILoc = 0 Then
                    'Increment the final set counter
                    NumAddedSets = NumAddedSets + 1
                    'Load the actual data into the string variables.
                    For IVbl = 1 To NumItemsPerSet
                        AllSetsStr(NumAddedSets, IVbl) = ParentSets(ISet, IVbl)
                    Next IVbl
                End If
            Next ISet

            'Special clause when ALL is the only scenario set
            If ScenarioNumItems = 1 Then
                ' A lone "%ALL%" scenario set overrides everything collected above. NumAddedSets
                ' is reset to 1, so only that set is written even though the parent rows remain in
                ' the array.
                If ScenarioSets(1, 1) = "%ALL%" Then
                    NumAddedSets = 1
                    For IVbl = 1 To NumItemsPerSet
                        AllSetsStr(NumAddedSets, IVbl) = ScenarioSets(1, IVbl)
                    Next IVbl
                End If
            End If

        Else
            'ReadUnits this data for the save routine
            If ReadUnits Then CompareDataString(ActionType, UseString, UnitsString, ParentUnitsString, DataUsed, OverallDataSource, ECodeSC2, ECodeP2)

            'Cycle through the scenario sets and read each set of data
            For IScen = 1 To ScenarioNumItems
                ' In compare and saveas, a scenario set is written when its name is missing from
                ' the parent. Without UseDelFlag, it is also written when any of its other fields
                ' differ. An identical set is left out.
                SearchFor = ScenarioSets(IScen, 1)
                ILoc = 0
                'For the current set of scenario data, search the parent data to see if the set
                'does exist and where it is in the parent format.
                For ISet = 1 To ParentNumItems
                    If ParentSets(ISet, 1) = SearchFor Then
                        ILoc = ISet
                        Exit For
                    End If
                Next ISet
                'If the set does not exist in the parent then the scenario data is added
                If ILoc = 0 Then
                    'Increment the final set counter
                    NumAddedSets = NumAddedSets + 1
                    'Load the actual data into the string variables.
                    For IVbl = 1 To NumItemsPerSet
                        AllSetsStr(NumAddedSets, IVbl) = ScenarioSets(IScen, IVbl)
                    Next IVbl
                    ' OverallDataSource is only ever raised to the scenario value in this routine,
                    ' never lowered.
                    OverallDataSource = datasourceEnum.datasourceScenario
                ElseIf UseDelFlag = False Then
                    'CHECK DATA FOR CHANGES VARIABLE BY VARIABLE
                    For IVbl = 2 To NumItemsPerSet
                        ' Field 1 is the name that was already matched, so the check starts at
                        ' field 2. The comparison ignores letter case.
                        If ParentSets(ILoc, IVbl) <> ScenarioSets(IScen, IVbl) Then
                            ILoc = 0
                            Exit For
                        End If
                    Next IVbl
                    'If any data is different, then add the scenario set.
                    If ILoc = 0 Then
                        'Increment the final set counter
                        NumAddedSets = NumAddedSets + 1
                        'Load the actual data into the string variables.
                        For IVbl = 1 To NumItemsPerSet
                            AllSetsStr(NumAddedSets, IVbl) = ScenarioSets(IScen, IVbl)
                        Next IVbl
                        OverallDataSource = datasourceEnum.datasourceScenario
                    End If
                End If
            Next IScen

            'NOW CHECK FOR DELETIONS
            If UseDelFlag Then
                'Cycle through the parent sets and make sure there are corresponding scenario sets.
                'If there are not then delete the data in the appropriate place.
                For ISet = 1 To ParentNumItems
                    ' Every parent set with no same-named scenario set is written back as a
                    ' removal, with its name prefixed by "%DEL%" and its other fields copied. For
                    ' example, parent sets A and B against scenario sets A and C give C and
                    ' %DEL%B, count 2.
                    SearchFor = ParentSets(ISet, 1)
                    ILoc = 0
                    For IScen = 1 To ScenarioNumItems
                        If ScenarioSets(IScen, 1) = SearchFor Then
                            ILoc = IScen
                            Exit For
                        End If
                    Next IScen
                    'If ILoc is zero then the data does not exist and has to be marked for removal
                    If ILoc = 0 Then
                        'Increment the final set counter
                        NumAddedSets = NumAddedSets + 1
                        'Add in the removal marking for that line
                        AllSetsStr(NumAddedSets, 1) = "%DEL%" & ParentSets(ISet, 1)
                        'Load the actual data into the string variables.
                        For IVbl = 2 To NumItemsPerSet
                            AllSetsStr(NumAddedSets, IVbl) = ParentSets(ISet, IVbl)
                        Next IVbl
                        OverallDataSource = datasourceEnum.datasourceScenario
                    End If
                Next ISet
            End If

            'Special loop just for removing/etc alls
            If ScenarioNumItems = 1 Then
                'Get the parent set
                If ParentNumItems = 1 Then
                    ' "None" stands for "no single parent set", so a parent with zero or several
                    ' sets never equals "%ALL%".
                    SourceSetString = ParentSets(1, 1)
                Else
                    SourceSetString = "None"
                End If

                'Special clause for A point when ALL is selected in one version but not another
                If ScenarioSets(1, 1) = "%ALL%" And Not (SourceSetString = "%ALL%") Then
                    ' The lone "%ALL%" set replaces every difference gathered above, unless the
                    ' parent already consists of exactly "%ALL%".
                    NumAddedSets = 1
                    For IVbl = 1 To NumItemsPerSet
                        AllSetsStr(NumAddedSets, IVbl) = ScenarioSets(1, IVbl)
                    Next IVbl
                    OverallDataSource = datasourceEnum.datasourceScenario
                End If
            End If

        End If

        'Load the number of sets in the combined string and then load the combined string.
        TotalString = TotalString & "," & ToSTR(NumAddedSets)
        ' UseString already begins with its own comma from CompareDataString, so it goes straight
        ' after the count.
        If ReadUnits Then TotalString = TotalString & UseString

        ' For example, two sets of 2 items give ",2,A,1,B,2", with the units fragment after the
        ' count when ReadUnits is set.
        For ISet = 1 To NumAddedSets
            For IVbl = 1 To NumItemsPerSet
                TotalString = TotalString & "," & AllSetsStr(ISet, IVbl)
            Next IVbl
        Next ISet

    End Sub

    '********************************************************************************************

    ' This function indicates if any part of the variable data has changed.
    ' Modification history:
    ' 12/15/94      Created.
    '********************************************************************************************

    Function HasVariableStringDataChanged(ByRef NumVariables As Integer, ByRef ScenarioCount As Integer, ByVal IPos As Integer, ByRef ScenarioString As String, ByRef ParentNumber As Integer, ByVal ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer) As Boolean
        ' This is a look-ahead check. IPos and ParentPos are ByVal, so reading here never moves
        ' the caller's positions. Different counts or an empty parent string count as changed
        ' without reading anything. Otherwise the check stops at the first differing field.
        Dim ScenarioString1 As String
        Dim ErrCode As Integer
        Dim ParentString1 As String
        Dim ECode2 As Integer
        Dim DataChanged As Boolean
        Dim ScenarioLoop As Integer
        Dim VariableLoop As Integer


        If EXE_Mode Then On Error GoTo MessageError

        DataChanged = False
        If ScenarioCount <> ParentNumber Then
            DataChanged = True
        ElseIf Len(ParentString) = 0 Then
            DataChanged = True
        Else
            For ScenarioLoop = 1 To ParentNumber
                For VariableLoop = 1 To NumVariables
                    GetStringData(ScenarioString, IPos, SepType, ScenarioString1, ErrCode, True)
                    GetStringData(ParentString, ParentPos, SepType, ParentString1, ECode2, True)
                    ' Values that differ only in letter case count as unchanged.
                    If ScenarioString1 <> ParentString1 Then
                        DataChanged = True
                        Exit For
                    End If
                Next VariableLoop
                If DataChanged Then Exit For
            Next ScenarioLoop
        End If

        HasVariableStringDataChanged = DataChanged

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Has Variable String Data Changed " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    'This function sets the counter field flat for the saveas command to know
    'whether to intorduce a minus number if no data has changed. Once the minus
    'data is set it does not use the change to "-"
    '---------------------------------------------------------------------------------------
    ' Procedure : SetCounterFieldInfo
    ' DateTime  : 12/22/2005 14:25
    ' Purpose   : Determines if a field is acting as a counter field in the input string
    '             and determines whether or not an index value should be used for the
    '             output.
    '---------------------------------------------------------------------------------------
    '
    Public Sub SetCounterFieldInfo(ByRef ActionType As Integer, ByRef NumVariables As Integer, ByRef ScenarioCount As Integer, ByVal IPos As Integer, ByRef ScenarioString As String, ByRef ParentCount As Integer, ByVal ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, ByRef TempString As String, ByRef TempString2 As String, ByRef ErrFlag As Integer, ByRef CounterFieldFlag As Integer, Optional ByRef NumExtraSets As Integer = 0)

        ' In EXE mode every failing statement is skipped silently. A count that fails to convert
        ' therefore keeps the caller's earlier ScenarioCount or ParentCount.
        If EXE_Mode Then On Error Resume Next

        ' With a scenario read error, the parent count stands in for the scenario count, so the
        ' two compare equal.
        If ErrFlag <> 0 Then
            ScenarioCount = CInteger(TempString2, False)
        Else
            ScenarioCount = CInteger(TempString, False)
        End If
        ParentCount = CInteger(TempString2, False)

        'Initialize the flag indicating that the field is acting as a counter
        CounterFieldFlag = 1

        ' if data source is a scenario only return the delta if the string has changed.
        If ActionType = 2 Or ActionType = 3 Then
            ' IPos and ParentPos are ByVal, so this look-ahead reads the block without moving the
            ' caller's positions. NumExtraSets widens both counts alike; for example, 3 sets plus
            ' 1 extra compares 4 groups. CounterFieldFlag ends as 2 when compare or saveas finds
            ' changed data, 0 for an unchanged saveas, and 1 in every other case.
            If HasVariableStringDataChanged(NumVariables, ScenarioCount + NumExtraSets, IPos, ScenarioString, ParentCount + NumExtraSets, ParentPos, ParentString, SepType) Then
                'If data has changed then return the existing data,insert minus sign and just show variable
                CounterFieldFlag = 2
            ElseIf ActionType = 3 Then
                'If data has not changed and the actiontype = 3 ("saveas") then set it to zero
                'so that only the no change only returns a blank, not a minus.
                CounterFieldFlag = 0
            End If
        ElseIf Len(TempString) > 0 Then
            ' For ActionTypes other than 2 and 3, a count field starting with "-0" turns
            ' ScenarioCount into -9999. CompareVariableDataString treats that value as "no
            ' scenario fields to skip".
            If Left(TempString, 2) = "-0" Then
                'Number of cases should default to -9999 if -0 is encountered
                'Needed to add this for extraction data, not all different applications have the
                'little -0 and the consequent -9999.  For example, the LP steam data.
                ScenarioCount = -9999
            End If
        End If

    End Sub

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' This code allows the conversion from regular number inputs to numbers with fractions and
    ' units in a string value.

    ' This function in general should be used to take a string that alternates the numbers and
    ' units and values.
    ' GetFieldFromReference(ByVal FieldNumber As Integer, ByVal CostRefersToName As String, ByVal SepType As sepTypeEnum) As String
    ' Modification history:
    ' 12/23/94       Created
    '********************************************************************************************

    Public Function GetFieldFromReference(ByRef FieldNumber As Integer, ByRef CostRefersToName As String, ByRef SepType As sepTypeEnum) As String
        ' Returns the trimmed field FieldNumber (counting from 1) of a string split by the SepType
        ' character; "a, b ,c" with field 2 gives "b". A field past the end, an empty field or
        ' FieldNumber 0 gives "". Errors also return "", with no message box.
        Dim ELoc As Integer
        Dim ILoc As Integer
        Dim EndEBefore As Integer
        Dim SepChar As String

        If EXE_Mode Then On Error GoTo MessageError

        GetFieldFromReference = ""

        ELoc = 0
        For ILoc = 1 To FieldNumber
            EndEBefore = ELoc
            If EndEBefore + 1 > Len(CostRefersToName) Then
                GetFieldFromReference = ""
                Exit Function
            Else
                SepChar = GetSepTypeCharacter(SepType)
                ELoc = InStr(EndEBefore + 1, CostRefersToName, SepChar, CompareMethod.Text)
                ' The last field has no separator after it, so the end of the string stands in for
                ' one.
                If ELoc = 0 Then ELoc = Len(CostRefersToName) + 1
            End If
        Next ILoc

        If ELoc - EndEBefore - 1 <= 0 Then
            GetFieldFromReference = ""
        Else
            GetFieldFromReference = Trim(Mid(CostRefersToName, EndEBefore + 1, ELoc - EndEBefore - 1))
        End If

        Exit Function

MessageError:
        GetFieldFromReference = ""

    End Function

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' Modification history:
    ' 12/23/94       Created
    '********************************************************************************************

    ' This routine converts a string value to a numerical working value.
    Public Function ConvertToNumber(ByVal Text1 As Object) As Object

        ' Non-empty input is returned as the same object, not converted. Only an empty value or
        ' Nothing becomes 0.
        If Len(Text1) > 0 Then
            ConvertToNumber = Text1
        Else
            ConvertToNumber = 0
        End If

    End Function

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' GetSepTypeCharacter(ByVal SepType As sepTypeEnum) As String
    ' Modification history:
    ' 12/23/94       Created
    '********************************************************************************************

    Public Function GetSepTypeCharacter(ByRef SepType As sepTypeEnum) As String

        ' Any unlisted SepType falls back to a comma. septypeDoubleSpace returns two characters;
        ' in GetFieldFromReference the second space then starts the next field and is removed by
        ' the trim.
        Select Case SepType
            Case sepTypeEnum.SepTypeComma
                GetSepTypeCharacter = ","
            Case sepTypeEnum.septypeBlank
                GetSepTypeCharacter = " "
            Case sepTypeEnum.sepTypeTab
                GetSepTypeCharacter = Chr(9) 'Tab
            Case sepTypeEnum.septypeBackSlash
                GetSepTypeCharacter = Chr(92) 'Backslash
            Case sepTypeEnum.septypeDoubleSpace
                GetSepTypeCharacter = "  "
            Case sepTypeEnum.septypeForwardSlash
                GetSepTypeCharacter = "/"
            Case sepTypeEnum.septypeColon
                GetSepTypeCharacter = ":"
            Case Else
                GetSepTypeCharacter = ","
        End Select

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : UnitsExist
    ' Date      : 3/4/05
    ' Purpose   : If units are blank or "(none) then return false.
    '---------------------------------------------------------------------------------------
    '
    Public Function UnitsExist(ByVal Units As String) As Boolean

        ' Under Option Compare Text these cases match in any letter case, so "none" and "na" also
        ' mean no units. "" and Nothing also mean no units, since their length is 0.
        Select Case Units
            Case "None", "(None)", "NA"
                UnitsExist = False
            Case Else
                If Len(Units) = 0 Then
                    UnitsExist = False
                Else
                    UnitsExist = True
                End If
        End Select

    End Function


    '---------------------------------------------------------------------------------------
    ' Procedure : WriteStringToFile
    ' DateTime  : 8/16/2006
    ' Purpose   : Basically useful function that makes sure that strings written to text
    '             files don't exceed window lengths.  Could be added to any access database
    '             used via any app that uses text file reports.
    '---------------------------------------------------------------------------------------
    '
    Public Sub WriteStringToFile(ByVal WriteString As String, ByVal FileNum As Integer, ByVal MaxLength As Integer)
        ' Writes WriteString to FileNum in lines of at most MaxLength characters. Each break is at
        ' the last space at or before MaxLength, and that space stays at the end of the written
        ' line; a piece with no space is cut at exactly MaxLength. For example, "alpha beta gamma"
        ' with MaxLength 10 writes "alpha " and then "beta gamma". MaxLength must be at least 1,
        ' because 0 is not a valid Mid start.
        Dim ILoc As Integer

        'READ string sent in and if longer than maxling then look for a space before that length.

        While Len(WriteString) > MaxLength
            ILoc = MaxLength
            While Mid(WriteString, ILoc, 1) <> " "
                ILoc = ILoc - 1
                If ILoc = 0 Then
                    ILoc = MaxLength
                    Exit While
                End If
            End While
            PrintLine(FileNum, Left(WriteString, ILoc))
            WriteString = Right(WriteString, Len(WriteString) - ILoc)
        End While

        ' Only the last piece is trimmed. Earlier lines keep their trailing space, and the piece
        ' after each break keeps any leading spaces.
        PrintLine(FileNum, Trim(WriteString))

    End Sub

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************
    '   Sub Name:   CountCharacterOccurence
    '   Description:    This function takes a string and a character and puts in the string the start
    ' location to search for the NthCharacterOccurence
    ' This is a string search function
    '   Modification history:
    ' created 12/19/94
    '   modified 1/13/05 added use of character to look for.
    '********************************************************************************************
    '********************************************************************************************
    Public Function CountCharacterOccurence(ByRef InString As String, ByRef CheckChar As String) As Long
        ' Counts single characters only. A CheckChar longer than one character never equals a
        ' one-character slice, so it counts 0. Matching ignores letter case.
        Dim LastOcc As Long
        Dim ILoc As Long

        '   for the length of the instring - when the start character is equal to that
        'character return the loc -1

        If EXE_Mode Then On Error GoTo MessageError

        LastOcc = 0

        For ILoc = 1 To Len(InString)
            If Mid(InString, ILoc, 1) = CheckChar Then
                LastOcc = LastOcc + 1
            End If
        Next ILoc

        CountCharacterOccurence = LastOcc

        Exit Function

MessageError:
        MsgBox("FUNCTION:Common- Count Character Occurence " & Err.Description & " Error Num=" & CStr(Err.Number))
        CountCharacterOccurence = 0

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetStringBeforeComma
    ' DateTime  : 3/22/2006 09:03
    ' Purpose   : Grabs the string before the comma and returns the string
    '---------------------------------------------------------------------------------------
    '
    Public Function GetStringBeforeComma(ByVal InString As String) As String
        ' Leading commas are skipped one at a time by recursion, so ",,abc,d" gives "abc" and ","
        ' gives "". Text with no comma comes back whole.
        Dim IPos As Integer
        Dim StringBeforeComma As String

        IPos = InStr(InString, ",", CompareMethod.Text)

        Select Case IPos
            Case 1
                If Len(InString) > 1 Then
                    InString = RightX(InString, 1)
                    StringBeforeComma = GetStringBeforeComma(InString)
                Else
                    StringBeforeComma = ""
                End If
            Case Is > 1
                StringBeforeComma = Left(InString, IPos - 1)
            Case Else
                StringBeforeComma = InString
        End Select

        GetStringBeforeComma = StringBeforeComma

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : EmptyString
    ' DateTime  : 3/22/2006 09:08
    ' Purpose   : Basically calls unitsExist and if units do not exist then returns true
    '---------------------------------------------------------------------------------------
    '
    Public Function EmptyString(ByVal InString As String) As Boolean

        ' Returns True for "", Nothing, "None", "(None)" and "NA", in any letter case.
        EmptyString = Not UnitsExist(InString)

    End Function

    '---------------------------------------------------------------------------------------
    '   Function Name:  FormatStandard
    'Standardizes formatting to "Standard" or scientific (for numbers out of the Standard range)
    'Pass in numbers as a string, receive back a string. (use Cdbl before passing)
    'Format any text or prechange format (ie use Cstr)
    ' Modified 4/7/08 removing decimal zeroes should be an optional part
    '---------------------------------------------------------------------------------------
    Public Function FormatStandard(ByRef InString As Single, Optional ByRef bRemoveDecimalZeroes As Boolean = True) As String
        ' Values of 10 or more in size use "Standard" (grouped, two decimals) and zero uses one
        ' decimal. Nonzero values below 0.001 use "Scientific", and the rest get up to 6 decimals.
        ' Trailing decimal zeros are then removed by default. For example, 1200 gives "1,200.00"
        ' and then "1,200", 2.5 gives "2.5", and 0 gives "0.0" and then "0".
        Dim AbsString As Single
        Dim InString2 As String
        Dim dummy1 As Boolean
        Dim dummy2 As Boolean

        InString2 = ToSTR(InString)
        AbsString = System.Math.Abs(CommonNumbers.CSingle(InString2, dummy1, dummy2))

        If AbsString >= 10 Then  'Then just return last four digits or go to Standard.
            FormatStandard = Format(InString, "Standard")
        ElseIf AbsString = 0 Then
            FormatStandard = Format(InString, "#####0.0###")
        ElseIf AbsString < 0.001 Or AbsString > 10 ^ 6 Then
            FormatStandard = Format(InString, "Scientific")
        ElseIf AbsString >= 0 Then
            FormatStandard = Format(InString, "#####0.0#####")
        Else
            FormatStandard = ""
        End If

        If bRemoveDecimalZeroes Then FormatStandard = RemoveDecimalZeroes(FormatStandard) 'Now remove any trailing sets of zeros after the decimal

    End Function

    '-----------------------------------------------------------------------
    '   Function Name: TrimScenarioName
    '   Description:  Trims a scenario name string down to remove project folders and replaces
    ' them with ...  NOTE: the default maximum length is 40 characters.
    '   Modification history:
    ' 10/15/96      Created
    ' Modified 11/20/00 Longer names are more easily seen when shown on a full strip chart, added optional size parameter
    '-----------------------------------------------------------------------
    Public Function TrimScenarioName(ByRef FullNameString As String, Optional ByRef NumChar As Integer = 40) As String
        ' Drops leading folders one "/" segment at a time until ".../" plus the rest fits in
        ' NumChar. For example, "projects/area1/run/caseA" (24 characters) with NumChar 15 becomes
        ' ".../run/caseA". Only "/" counts as a folder separator, and a last segment still longer
        ' than NumChar is returned with the ".../" prefix anyway. Names already within NumChar
        ' come back unchanged.
        Dim TrimmedName, TrimmedString As String
        Dim ShortName As String
        Dim SearchChar As String
        Dim ILoc As Integer

        SearchChar = "/"
        TrimmedName = FullNameString

        If Len(FullNameString) > NumChar Then

            TrimmedString = "..." & SearchChar

            ILoc = InStr(FullNameString, SearchChar, CompareMethod.Text)
            ShortName = FullNameString

            ' Shed the directories until it is small enough
            While Not (Len(ShortName) + Len(TrimmedString) <= NumChar Or ILoc = 0)
                If ILoc > 0 Then ShortName = RightX(ShortName, ILoc)
                ILoc = InStr(ShortName, SearchChar, CompareMethod.Text)
            End While

            TrimmedName = TrimmedString & ShortName

        End If
        TrimScenarioName = TrimmedName

    End Function

    '-----------------------------------------------------------------------
    '   Function Name:  ConvertToString
    '   Description:    Basically provides accessible means of calling
    '   Modification history:
    ' 7/29/97  Created
    '-----------------------------------------------------------------------
    Public Function ConvertToString(ByVal Number1 As Object) As String
        '
        ConvertToString = ToSTR(Number1)
        '
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : StripQuotes
    ' Purpose   : Remove double quotes from beginning and end of the string
    '---------------------------------------------------------------------------------------
    Public Function StripQuotes(ByRef TextString As String) As String
        ' After trimming spaces, one double or single quote is removed from each end
        ' independently. Mismatched pairs such as 'abc" are stripped too, and inner quotes stay.
        Dim Text As String
        Text = Trim(TextString)

        If (Left(Text, 1) = """") Or (Left(Text, 1) = "'") Then Text = Mid(Text, 2, Len(Text) - 1)
        If (Right(Text, 1) = """") Or (Right(Text, 1) = "'") Then Text = Mid(Text, 1, Len(Text) - 1)

        StripQuotes = Text
    End Function

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************

    ' This function takes a string and gets the case name associated with the mechanical name
    Public Function GetEndParentheticalString(ByVal InString As String) As String
        ' Returns the text inside the balanced parentheses that close at the last ")". "Pump (Case
        ' (A) 2)" gives "Case (A) 2". Empty parentheses, or a missing ")" or "(", give "".
        Dim OpenPar As String
        Dim ClosePar As String
        Dim StartEFullMechCase As Integer
        Dim EndEFullMechCase As Integer
        Dim ParCount As Integer
        Dim ILoc As Integer

        OpenPar = "("
        ClosePar = ")"
        StartEFullMechCase = 0
        EndEFullMechCase = 0
        ParCount = 0

        'If the close parenthesis doesn't exist then exit and return null
        If InStr(InString, ClosePar, CompareMethod.Text) = 0 Then
            GetEndParentheticalString = ""
        Else
            'Position the string pointer (ILoc) to and end of the tag string
            For ILoc = Len(InString) To 1 Step -1
                If Mid(InString, ILoc, 1) = ClosePar Then Exit For
            Next ILoc
            EndEFullMechCase = ILoc
            ParCount = ParCount + 1

            'If the open parenthesis doesn't exist then exit and return null
            If InStr(InString, OpenPar, CompareMethod.Text) = 0 Or (EndEFullMechCase < 2) Then
                GetEndParentheticalString = ""
            Else
                'Position the character pointer (ILoc) to and end of the tag string
                ILoc = EndEFullMechCase - 1
                Do
                    ' Walking left, each ")" adds a level and each "(" closes one. The loop stops
                    ' at the "(" that matches the last ")" (depth 1); if none matches, ILoc
                    ' reaches 0 and the result is "".
                    If Mid(InString, ILoc, 1) = OpenPar And ParCount = 1 Then Exit Do
                    If Mid(InString, ILoc, 1) = ClosePar Then ParCount = ParCount + 1
                    If Mid(InString, ILoc, 1) = OpenPar Then ParCount = ParCount - 1
                    ILoc = ILoc - 1
                    If ILoc < 1 Then Exit Do
                Loop
                StartEFullMechCase = ILoc

                'If the mechanical case doesn't exist then return an empty string
                If EndEFullMechCase - StartEFullMechCase < 2 Or StartEFullMechCase < 1 Then
                    GetEndParentheticalString = ""
                Else
                    GetEndParentheticalString = Mid(InString, StartEFullMechCase + 1, EndEFullMechCase - StartEFullMechCase - 1)
                End If
            End If
        End If

        Exit Function

    End Function

    Public Function StripAvg(ByVal OutputName As String) As String

        Dim AvgString As String
        Dim AvgLoc As Integer

        If EXE_Mode Then On Error GoTo RoutineError

        ' The word is fetched in the current language and matched with a leading space, in any
        ' letter case, and the text from that point on is removed. With the English text, "Flow
        ' Average" gives "Flow". A match at position 1 is ignored.
        AvgString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Average", "", "", "", "")
        AvgLoc = InStr(OutputName, AvgString, CompareMethod.Text)
        If (AvgLoc > 1) Then
            StripAvg = Left(OutputName, AvgLoc - 1)
        Else
            StripAvg = OutputName
        End If

        Exit Function

RoutineError:
        MsgBox("FUNCTION: PSST Graph - Strip Avg " & Err.Description & " Err number=" & CStr(Err.Number))


    End Function

    Public Function StripMaxMinWords(ByVal OutputName As String) As String

        Dim MaxString, MinString As String
        Dim MaxLoc, MinLoc As Integer

        If EXE_Mode Then On Error GoTo RoutineError

        ' Only one word is removed. If " Minimum" is present the cut is made there, so an earlier
        ' " Maximum" stays.
        MinString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Minimum", "", "", "", "")
        MinLoc = InStr(OutputName, MinString, CompareMethod.Text)
        If (MinLoc > 1) Then
            StripMaxMinWords = Left(OutputName, MinLoc - 1)
        Else
            MaxString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Maximum", "", "", "", "")
            MaxLoc = InStr(OutputName, MaxString, CompareMethod.Text)
            If (MaxLoc > 1) Then
                StripMaxMinWords = Left(OutputName, MaxLoc - 1)
            Else
                StripMaxMinWords = OutputName
            End If
        End If

        Exit Function

RoutineError:
        MsgBox("FUNCTION: PSST Graph - Strip Max  Min Words " & Err.Description & " Err number=" & CStr(Err.Number))

    End Function

    '**********************************************************************************
    '*************************Function StripAvgMaxMin**********************************************
    '**********************************************************************************
    Public Function StripAvgMaxMinWords(ByVal OutputName As String) As String

        Dim AvgString, MaxString, MinString As String
        Dim LocAfterAvg, LocAfterMax, LocAfterMin As Integer

        If EXE_Mode Then On Error GoTo RoutineError

        AvgString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Average", "", "", "", "")
        ' IndexOf here is zero-based and compares with case and culture rules, unlike the InStr
        ' calls in StripAvg. Positions 0 and 1 count as not found.
        LocAfterAvg = OutputName.IndexOf(AvgString)

        MinString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Minimum", "", "", "", "")
        LocAfterMin = OutputName.IndexOf(MinString)

        MaxString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Maximum", "", "", "", "")
        LocAfterMax = OutputName.IndexOf(MaxString)

        If (LocAfterAvg > 1) Then
            StripAvgMaxMinWords = OutputName.Substring(0, LocAfterAvg)
        ElseIf (LocAfterMin > 1) Then
            StripAvgMaxMinWords = OutputName.Substring(0, LocAfterMin)
        ElseIf (LocAfterMax > 1) Then
            StripAvgMaxMinWords = OutputName.Substring(0, LocAfterMax)
        Else
            StripAvgMaxMinWords = OutputName
        End If

        Exit Function

RoutineError:
        MsgBox("FUNCTION: PSST Graph - Strip Max Min Words " & Err.Description & " Err number=" & CStr(Err.Number))

    End Function

    ''' <summary>
    ''' For example, "a,b,c" with "," and 2 gives 4. Fewer occurrences, or a NumToFind of 0 or less,
    ''' give 0. Matching ignores letter case.
    ''' </summary>
    Public Function GetPosOfNthCharacter(ByRef InString As String, ByRef CharToFind As String, ByRef NumToFind As Integer) As Integer
        '
        Dim ILoc As Integer
        Dim IPos As Integer

        If EXE_Mode Then On Error GoTo MessageError

        IPos = 0

        For ILoc = 1 To NumToFind
            IPos = InStr(IPos + 1, InString, CharToFind, CompareMethod.Text)
            If IPos = 0 Then
                IPos = 0
                Exit For
            End If

        Next ILoc

        GetPosOfNthCharacter = IPos

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Get Pos Of Nth Character " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '-----------------------------------------------------------------------
    '   Function Name:  InsertString
    '   Description:    Returns a string with the string inserted at the location defined
    ' in the string variable names
    '   Modification history:
    ' 08/29/96      created
    '-----------------------------------------------------------------------
    Public Function InsertString(ByRef OrigString As String, ByRef NewString As String, ByRef InsertLoc As Integer) As String

        ' InsertLoc is the position where the new text starts: "abcd", "X", 3 gives "abXcd". A
        ' location beyond the end appends, and 1 or less prepends.
        If EXE_Mode Then On Error GoTo MessageError

        ' If the location is further than beyond the original string
        ' then simply add the new string to the end of the original.
        If InsertLoc > Len(OrigString) Then
            InsertString = OrigString & NewString

            ' If the insert location is less than 1 then put the new string
            ' at the beginning of the original. If the insert location is
            ' equal to zero there is nothing to insert.
        ElseIf InsertLoc <= 1 Then
            InsertString = NewString & OrigString

        Else
            ' Everything is taken from the original except for that which
            ' is greater than or equal than insert location.
            InsertString = Left(OrigString, InsertLoc - 1) & NewString & Right(OrigString, Len(OrigString) - InsertLoc + 1)

        End If

        Exit Function

    MessageError:
        MsgBox("FUNCTION: Common - Insert String " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '-----------------------------------------------------------------------
    '   Function Name:  NullFieldInString
    '   Description:    Sets a data field in any given line to null
    '           NullFieldInString = ReturnString
    '   Modification history:
    ' 08/19/96      Copied from clean function
    '-----------------------------------------------------------------------
    Public Function NullFieldInString(ByRef InString As String, ByRef FieldNumber As Integer, ByRef SepType As sepTypeEnum) As String
        ' Empties field FieldNumber (counting from 1) and keeps its separators. With "a,bb,c",
        ' field 2 gives "a,,c", field 1 gives ",bb,c" and field 3 gives "a,bb,". A field that does
        ' not exist, or is already empty, leaves the string unchanged.
        Dim SepChar, ReturnString As String
        Dim SPos, FPos As Integer

        SepChar = GetSepTypeCharacter(SepType)
        'CHANGE 12/19/94
        'use new function to start the count of the last character occurrence.
        SPos = GetPosOfNthCharacter(InString, SepChar, FieldNumber - 1)
        If SPos = 0 And FieldNumber > 1 Then
            NullFieldInString = InString
            Exit Function
        Else
            SPos = SPos + 1
            ' A trailing separator has nothing after it, so the string is returned as is rather
            ' than gaining another separator.
            If SPos > Len(InString) Then
                'Modified 12/14/94 caused extra delimiter on end of line if it
                'didn't have an extra delimeter at the end of the line.
                NullFieldInString = InString
                Exit Function
            End If
            FPos = InStr(SPos, InString, SepChar, CompareMethod.Text)
            If SPos = FPos Then
                ReturnString = InString
            Else
                If SPos > 1 Then
                    ReturnString = Left(InString, SPos - 1)
                Else
                    ReturnString = ""
                End If
                'Fix up end of line.
                If FPos > 1 Then ReturnString = ReturnString & RightX(InString, FPos - 1)
            End If
            NullFieldInString = ReturnString
            Exit Function
        End If

    End Function

    '-----------------------------------------------------------------------
    '   Function Name:  ReplaceStringWithString
    '   Description:    Returns a string with substr2 replacing substring1
    ' Used to replace things like the string ")(" with "," used in delete fluids.
    '   Modification history:
    ' 07/29/87      Created
    ' 05/18/04  Added option for trimming the original string before processing
    '-----------------------------------------------------------------------
    Public Function ReplaceStringWithString(ByVal OrigString As String, ByRef FindSubString As String, ByRef ReplaceSubString As String, Optional ByRef ReplaceToNextComma As Boolean = False) As String
        ' The input is trimmed before anything else, so the result never keeps leading or trailing
        ' spaces, even when nothing is replaced. Blank input gives "". Matches ignore case.
        ' FindSubString must not be empty, because InStr finds an empty string at every start
        ' position.
        Dim IPos, ILen, IReplaceLen, EndPosDelta As Integer
        Dim StartPos As Integer
        Dim LocalString As String

        StartPos = 1

        LocalString = Trim(OrigString)

        If Len(LocalString) = 0 Then
            ReplaceStringWithString = ""
            Exit Function
        End If

        'If the substring is not present then return the original string
        If InStr(StartPos, LocalString, FindSubString, CompareMethod.Text) = 0 Then
            ReplaceStringWithString = LocalString
        Else

            'Change RETURN - 12/19/94
            ' 5/18/04 - changed orig to local string
            ILen = Len(FindSubString)
            IReplaceLen = Len(ReplaceSubString)

            EndPosDelta = 0

            'Search the string for all instances of the substring.
            Do
                'Change SEARCH -12/19/94
                IPos = InStr(StartPos, LocalString, FindSubString, CompareMethod.Text)

                'If the replace to next command is used then figure out how much to replace before the next starting position
                'by determing where the next comma is.
                If (ReplaceToNextComma = True And IPos > 0) Then
                    ' ReplaceToNextComma also removes the text after the match, up to but not
                    ' including the next comma, or to the end of the string. For example,
                    ' "x=1,y=2" with "x=" replaced by "" gives ",y=2".
                    EndPosDelta = InStr(IPos + ILen, LocalString, ",", CompareMethod.Text)
                    If EndPosDelta = 0 Then
                        'if no comma then use end of string
                        EndPosDelta = Len(LocalString) - IPos - ILen + 1
                    Else
                        'otherwise delta (end position delta = end position - start position
                        EndPosDelta = EndPosDelta - IPos - ILen
                    End If
                    If EndPosDelta < 0 Then EndPosDelta = 0

                End If

                If IPos > 1 Then
                    LocalString = Left(LocalString, IPos - 1) & ReplaceSubString & Mid(LocalString, IPos + ILen + EndPosDelta, Len(LocalString) - IPos - ILen - EndPosDelta + 1)
                ElseIf IPos = 1 Then
                    LocalString = ReplaceSubString & Mid(LocalString, IPos + ILen + EndPosDelta, Len(LocalString) - IPos - ILen - EndPosDelta + 1)
                End If
                ' The next search starts after the inserted text, so a replacement that contains
                ' FindSubString is not matched again. For example, replacing "a" with "aa" in "a"
                ' stops at "aa".
                StartPos = IPos + IReplaceLen

            Loop Until IPos = 0

            ReplaceStringWithString = LocalString

        End If
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetTrimmedScenarioName
    '   Replaces the user name automatically generated with a trimmed version that fits
    '   the scenario name in the stripchart heading.
    ' 9/25/97 reads static header from PSST header but FullName is passed to routine as parameter
    ' 5/2/02 - changed to accept all capabilities and still uses uppercasing.
    ' 9/8/04 Modified to return the fullname.
    '---------------------------------------------------------------------------------------
    Public Function GetTrimmedScenarioName(ByRef FullName As String, Optional ByRef StaticHeader As String = "") As String
        ' FullName comes back unchanged, and StaticHeader is not used.
        Return FullName
    End Function

    '********************************************************************************************
    '********************************************************************************************
    '********************************************************************************************
    '   Modified  6/24/99
    'This function removes a comma if possible and replaces it with a space or
    'the value in the ReplaceWithChar variable if it is not equal to "", but also
    'includes a character.
    '*****************************Function RemoveFluidComma**************************************
    Public Function RemoveFluidComma(ByVal OrigFluid As String, Optional ByRef ReplaceWithChar As String = "", Optional ByRef TrimString As Boolean = True) As String
        ' Replaces every comma with Chr(21) or ReplaceWithChar, so the text can sit inside one
        ' comma-separated field. AddFluidComma turns Chr(21) back into commas.
        Dim newFluidString As String
        Dim IPos As Integer
        Dim UseChar As String
        Dim StartPos As Short

        StartPos = 1

        If TrimString Then
            newFluidString = Trim(OrigFluid)
        Else
            newFluidString = OrigFluid
        End If

        If Len(newFluidString) = 0 Then
            RemoveFluidComma = ""
        Else
            If Len(ReplaceWithChar) = 0 Then
                UseChar = Chr(21)
            Else
                UseChar = ReplaceWithChar
            End If

            'Parse the string and replace all "," with the replacewithchar parameter.
            Do
                ' Every search restarts at position 1, since StartPos never changes, and the loop
                ' ends only because each comma is replaced. ReplaceWithChar must therefore not
                ' contain a comma, or the same position is found on every pass.
                IPos = InStr(StartPos, newFluidString, ",", CompareMethod.Text)
                If IPos > 1 Then
                    newFluidString = Left(newFluidString, IPos - 1) & UseChar & Mid(newFluidString, IPos + 1, Len(newFluidString) - IPos)
                ElseIf IPos = 1 Then
                    newFluidString = UseChar & Mid(newFluidString, IPos + 1, Len(newFluidString) - IPos)
                End If
            Loop Until IPos = 0

            If TrimString Then
                RemoveFluidComma = Trim(newFluidString)
            Else
                RemoveFluidComma = newFluidString
            End If

        End If
    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   RemDupsInArray
    '   Description:    Removes duplicate items in a string array
    'Design Applications
    'ArrayName - pass in string array name
    'NumItems - pass in number of items to consider in string array  (Numubitems-1 after this call)
    '   Modification history:
    ' 11/29/96 Copied from PGSS 1.10.61
    ' Modified 10/09/13 Added casesensitive variable
    '-----------------------------------------------------------------------
    Public Sub RemDupsInStrArray(ByRef StringArray() As String, ByRef NumStringArray As Integer, Optional ByRef CaseSensitive As Boolean = True)
        ' Items live at 1..NumStringArray. The first occurrence of each value is kept and later
        ' ones are removed; for example, A,B,A,C with 4 gives A,B,C with 3. Scanning from the end
        ' keeps the shift from skipping an element. The array is then resized so that its upper
        ' bound equals the new count, and element 0 survives.
        Dim ElementI As String
        Dim Ibefore, IAfter, COunter As Integer

        For Ibefore = 1 To NumStringArray
            ElementI = StringArray(Ibefore)
            If Not CaseSensitive Then ElementI = ToUpperAFT(ElementI)
            For IAfter = NumStringArray To Ibefore + 1 Step -1
                If (CaseSensitive = True And StringArray(IAfter) = ElementI) Or (CaseSensitive = False And ToUpperAFT(StringArray(IAfter)) = ElementI) Then
                    'Found a duplicate - so remove it and shift
                    For COunter = IAfter To NumStringArray - 1
                        StringArray(COunter) = StringArray(COunter + 1)
                    Next COunter
                    NumStringArray = NumStringArray - 1
                End If
            Next IAfter
        Next Ibefore
        ReDim Preserve StringArray(NumStringArray)

    End Sub

    '-----------------------------------------------------------------------
    '   Sub Name:   RemDupsInIntArray
    '   Description:    Removes duplicate items in a string array
    'Design Applications
    'ArrayName - pass in string array name
    'NumItems - pass in number of items to consider in string array  (Numubitems-1 after this call)
    '   Modification history:
    ' 11/29/96 Copied from PGSS 1.10.61
    '-----------------------------------------------------------------------
    Public Sub RemDupsInIntArray(ByRef IntArray() As Integer, ByRef NumIntArray As Integer)
        ' Same rule for integers: items are at 1..NumIntArray, the first occurrence is kept, and
        ' the array is resized so its upper bound equals the new count.
        Dim ElementI As Integer
        Dim Ibefore, IAfter, COunter As Integer

        For Ibefore = 1 To NumIntArray
            ElementI = IntArray(Ibefore)
            For IAfter = NumIntArray To Ibefore + 1 Step -1
                If IntArray(IAfter) = ElementI Then
                    'Found a duplicate - so remove it and shift
                    For COunter = IAfter To NumIntArray - 1
                        IntArray(COunter) = IntArray(COunter + 1)
                    Next COunter
                    NumIntArray = NumIntArray - 1
                End If
            Next IAfter
        Next Ibefore
        ReDim Preserve IntArray(NumIntArray)
    End Sub

    '*************************************************************************
    '   Function Name:  RemoveNotesCrLF
    '   Description:    This takes any string that has a carriage return and returns
    ' the chr(21) equivalent.
    'Optional variables:    ReplaceWithChar - the character used to replace the CRLF,
    '   Modification history:
    '*************************************************************************
    Public Function RemoveNotesCRLF(ByVal OrigNotes As String, Optional ByRef ReplaceWithChar As String = "", Optional ByRef TrimString As Boolean = True) As String

        ' ReplaceWithChar is ByRef, so a variable the caller passes holding "" comes back holding
        ' Chr(21).
        If ReplaceWithChar = "" Then ReplaceWithChar = Chr(21)

        If TrimString Then
            ' The CRLF pair is replaced first so that it becomes one marker, not two. Stray CR or
            ' LF characters left over are then replaced one by one, so "a" & vbCrLf & "b" & vbLf &
            ' "c" gives three parts joined by two markers.
            RemoveNotesCRLF = OrigNotes.Replace(vbCrLf, ReplaceWithChar).Trim

            'The system sometimes adds a linefeed as well as the carriage return.  This phanton feed is
            'removed here.
            If InStr(RemoveNotesCRLF, Chr(13), CompareMethod.Text) > 0 Then
                RemoveNotesCRLF = RemoveNotesCRLF.Replace(Chr(13), ReplaceWithChar).Trim
            End If
            If InStr(RemoveNotesCRLF, Chr(10), CompareMethod.Text) > 0 Then
                RemoveNotesCRLF = RemoveNotesCRLF.Replace(Chr(10), ReplaceWithChar).Trim
            End If
        Else
            RemoveNotesCRLF = OrigNotes.Replace(vbCrLf, ReplaceWithChar)
            'The system sometimes adds a linefeed as well as the carriage return.  This phanton feed is
            'removed here.
            If InStr(RemoveNotesCRLF, Chr(13), CompareMethod.Text) > 0 Then
                RemoveNotesCRLF = RemoveNotesCRLF.Replace(Chr(13), ReplaceWithChar)
            End If
            If InStr(RemoveNotesCRLF, Chr(10), CompareMethod.Text) > 0 Then
                RemoveNotesCRLF = RemoveNotesCRLF.Replace(Chr(10), ReplaceWithChar)
            End If
        End If

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   StripThousandSep
    '   Description:    removes the thousand separator and returns original string if
    ' thousands separator == ""
    '   Modification history:
    ' 12/13/04
    '-----------------------------------------------------------------------
    Public Function StripThousandSep(ByVal InString As String) As String
        ' For example, "1,234,567" with "," as ThousandSepSymbol gives "1234567". An empty
        ' ThousandSepSymbol returns the input unchanged.
        Dim ILoc As Integer
        Dim ReturnString As String

        If EXE_Mode Then On Error GoTo MessageError

        If Len(ThousandSepSymbol) = 0 Then
            StripThousandSep = InString
            Exit Function
        End If

        ReturnString = InString
        ILoc = InStr(ReturnString, ThousandSepSymbol, CompareMethod.Text)
        Do While ILoc <> 0
            If ILoc = 1 Then
                ReturnString = RightX(ReturnString, ILoc)
            Else
                ReturnString = Left(ReturnString, ILoc - 1) & RightX(ReturnString, ILoc)
            End If
            ILoc = InStr(ReturnString, ThousandSepSymbol, CompareMethod.Text)
        Loop

        StripThousandSep = ReturnString

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Strip Thousand Sep " & Err.Description & " Error Num=" & CStr(Err.Number))

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   SplitTextInTwo
    '   Description:    Takes a block of text in InString and splits it into two
    ' as close to the center as possible
    '   Modification history:
    ' 03/07/94      Created
    '-----------------------------------------------------------------------
    Public Sub SplitTextInTwo(ByRef InString As String, ByRef Outstring1 As String, ByRef Outstring2 As String)
        ' A "/" takes priority: the split is made just after the first one and the slash stays
        ' with the first part, so "Flow/Head" gives "Flow/" and "Head". Without a "/" or a space,
        ' the whole text goes to Outstring1.
        Dim IPos, IBefore, IAfter, I As Integer

        If InStr(InString, "/", CompareMethod.Text) > 0 Then
            IPos = InStr(InString, "/", CompareMethod.Text)
            Outstring1 = Trim(Left(InString, IPos))
            If IPos < Len(InString) Then
                Outstring2 = Right(InString, Len(InString) - IPos)
            Else
                Outstring2 = ""
            End If
        ElseIf InStr(InString, " ", CompareMethod.Text) = 0 Then
            Outstring1 = InString
            Outstring2 = ""
        Else
            I = Len(InString)
            ' The Integer assignment rounds half to even: 7 characters give 4 (3.5) and 9
            ' characters give 4 (4.5).
            IPos = I / 2
            IAfter = IPos
            While Not Mid(InString, IAfter, 1) = " "
                IAfter = IAfter + 1
                If IAfter = I Then Exit While
            End While
            IBefore = IPos
            While Not Mid(InString, IBefore, 1) = " "
                IBefore = IBefore - 1
                If IBefore = 0 Then Exit While
            End While
            ' Start with the loc with the shortest difference from the center of the
            ' string.
            If System.Math.Abs(IPos - IBefore) >= System.Math.Abs(IPos - IAfter) Then
                ' The space nearer the middle wins, and a tie goes to the later one. "pump head
                ' loss" (14 characters, middle 7) has spaces at 5 and 10, so it splits into "pump"
                ' and "head loss".
                IPos = IAfter
            Else
                IPos = IBefore
            End If

            Outstring1 = Trim(Left(InString, IPos))
            Outstring2 = Right(InString, Len(InString) - IPos)

        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : RightX
    ' Purpose   : Return the portion of the string to the right of a cutoff value.
    '               Returns "" if at or beyond the end of the string.
    '---------------------------------------------------------------------------------------
    '
    Public Function RightX(ByVal InString As String, ByVal Cutoff As Integer) As String

        ' Drops the first Cutoff characters: "abcdef" with 2 gives "cdef". A Cutoff at or past the
        ' length gives "".
        If Len(InString) - Cutoff > 0 Then
            RightX = Right(InString, Len(InString) - Cutoff)
        Else
            RightX = ""
        End If

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   RemoveEndParentheticalString
    '   Description:    This finds the last set of parenthesis in a given string and
    '       returns the string with the last set of parentheses removed regardless of
    '       where they existed in the string.
    '   Modification history:
    ' 04/18/02
    '-----------------------------------------------------------------------
    Public Function RemoveEndParentheticalString(ByVal InString As String) As String
        ' Cuts the string at its last "(" and trims the rest. "Pump (A)" gives "Pump". Text after
        ' the closing ")" goes too, so "A (x) B" gives "A".
        Dim ParenthesisCounter, LastParenthesis As Integer
        Dim FirstPart As String
        Dim OpenParenthesisString As String

        OpenParenthesisString = "("
        RemoveEndParentheticalString = InString

        'if no parenthesis then leave string alone and exit function
        If InStr(InString, OpenParenthesisString, CompareMethod.Text) = 0 Then Exit Function

        'Initialize everything
        ParenthesisCounter = 0
        LastParenthesis = Len(InString)
        'Search for the last set of parentheses - do to counters
        Do While Mid(InString, LastParenthesis, 1) <> OpenParenthesisString
            If Mid(InString, LastParenthesis, 1) = ")" Then ParenthesisCounter = ParenthesisCounter + 1
            LastParenthesis = LastParenthesis - 1
        Loop
        If LastParenthesis > 1 Then
            FirstPart = Trim(Left(InString, LastParenthesis - 1))
        Else
            FirstPart = ""
        End If

        'Get rid of even more parenthesis
        If ParenthesisCounter > 1 Then
            ' More than one ")" after the last "(" means the parentheses were nested, so the cut
            ' is repeated on what is left. "Pump (A (B))" first gives "Pump (A" and then "Pump".
            ' The deeper result is used only when it is not empty.
            Dim Dummy As String
            Dummy = RemoveEndParentheticalString(FirstPart)
            If Len(Dummy) > 0 Then FirstPart = Dummy
        End If

        RemoveEndParentheticalString = FirstPart

    End Function


    'Function FillGEJctGridComboLists
    '************************************************************************************
    'This function fills the combobox on a grid cell depending on the cell (comboindex)
    'and operations to be displayed (for add and remove).
    'Alternatelist is set to 1 if only the first choice should be in the list.
    Public Function FillGEJctGridComboLists(ByRef ComboIndex As Integer, Optional ByRef AlternateList As Integer = 0) As String
        '
        'The order of the cell codes in this function are the same as found in the
        'columncode.vb file.
        '
        Dim ReturnString As String = "|" 'Initiates combo with no text
        Dim ListString As String = ""
        Dim TextIndex As Integer

        ' Same "|"-separated format as the pipe list. With AlternateList 0, each command gets
        ' "Replace With|Add|" or "Replace With|Add|Remove|"; with 1, just "Replace With|".
        ' Unlisted ComboIndex values give "".
        Select Case ComboIndex
            Case 1						'setnumber and add command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 5						'remove command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 8						'changetype command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 2						'add command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 4						'modify command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 6						'special cell set command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 7						'special command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
            Case 3						'cost command
                Select Case AlternateList
                    'When the additional info cell is selected (alternatelist=0):
                    '1.  Replace With
                    '2.  Add
                    '3.  Remove
                    Case 0
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 2
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        TextIndex = 4
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                        'When the help icon is displayed then there is only one selection and
                        'it is the default answer for the column, in this case then, just the
                        'appropriate text associated with the TextIndex variable is element
                        'displayed.
                    Case 1
                        TextIndex = 0
                        ListString = ListString & GetGEJctGridComboListText(TextIndex) & "|"
                End Select
        End Select
        FillGEJctGridComboLists = ListString
    End Function
    '************************************************************************************


    '************************************************************************************
    '   Function Name:  GetGEJctGridComboListText
    '   Description:    This function takes in the number passed from fillgecolumnGridcombolist function
    '   and returns the appropriate text.  This function works for all gecolumnGrid combolists
    '   Modification history:
    '   12/21/99
    '************************************************************************************
    Public Function GetGEJctGridComboListText(ByRef TextIndex As Integer) As String
        ' Only indexes 0 to 5 have text. Any other index returns Nothing, and
        ' GetGEJctGridComboListEnum matches against these strings.
        Select Case TextIndex
            Case 0
                GetGEJctGridComboListText = "Replace With"
            Case 1
                GetGEJctGridComboListText = "Replace All"
            Case 2
                GetGEJctGridComboListText = "Add"
            Case 3
                GetGEJctGridComboListText = "Update"
            Case 4
                GetGEJctGridComboListText = "Remove"
            Case 5
                GetGEJctGridComboListText = "--------------------"
        End Select
    End Function

    ' Get the combo index of a selected combo value.
    Public Function GetGEJctGridComboListEnum(ByRef ComboText As String) As Integer
        ' Unmatched text, including "", returns 0, the same value as "Replace With".
        Dim i As Integer

        For i = 0 To 5
            If ComboText = GetGEJctGridComboListText(i) Then
                GetGEJctGridComboListEnum = i
            End If
        Next
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetNumCharToEqualTextLength
    ' DateTime  : 10/29/04
    ' Purpose   : This function receives in a space containing string or a string with any
    '             character to replace a space containing string.  It also returns the newly
    '             formatted string with the modified number of characters.
    '---------------------------------------------------------------------------------------
    '
    Public Function GetNumCharToEqualTextLength(ByRef InString As String, ByRef AChar As String) As Integer

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : RemoveDecimalZeroes
    '   If a decimal is found in a number the string after the decimal should be examined.
    '   If there are zeros after the decimal then all of the zeros after the decimal should be stripped away
    '   leaving either nothing if only zeros are present or nothing or a value that is not zero otherwise.
    ' The removeDecimal optional parameter (default = true) allows the decimal to be removed if
    '       nothing but zeroes follow the decimal.
    ' Updated 1/31/95
    ' Modified 4/25/00 removeDecimal does not remove trailing numbers after significant digits follow the decimal point - before
    ' it was remove decimal and significant numbers if the decimal was at the end of the string.
    '---------------------------------------------------------------------------------------
    '
    Public Function RemoveDecimalZeroes(ByRef InString As String, Optional ByRef RemoveDecimal As Boolean = True) As String
        ' InString is ByRef and is shortened in place, so the caller's variable changes too. Where
        ' DecimalSymbol is ".", "12.500" gives "12.5" and "3.000" gives "3" ("3." with
        ' RemoveDecimal False). "0" and strings without DecimalSymbol keep their zeros, so "100"
        ' stays "100".
        If Not (InString = "0") And InStr(InString, DecimalSymbol, CompareMethod.Text) > 0 Then
            Do While Right(InString, 1) = "0"
                InString = Left(InString, Len(InString) - 1)
            Loop
        End If
        If RemoveDecimal = True Then
            If Right(InString, 1) = DecimalSymbol Then
                InString = Left(InString, Len(InString) - 1)
            End If
        End If

        RemoveDecimalZeroes = InString

    End Function

    '-----------------------------------------------------------------------
    '   Function Name: FindNthCharacterOccurrence
    '   Description:    Gets the character position of the Nth occurance of
    '           the character
    '  'POS STARTING POINT ONE OFF TO USE FOR PARSING ROUTINES
    '   Modification history:
    '   created 02/25/97
    '   modified 4/6/05 so that a negative number of occurances triggers a
    '       a search from the right hand side of the character.
    '-----------------------------------------------------------------------
    Public Function FindNthCharacterOccurrence(ByVal InString As String, ByRef CheckChar As String, ByRef NthOccurance As Integer) As Integer
        ' A positive NthOccurance counts from the left and a negative one from the right. In "a b
        ' c", -1 finds the last space at 4 and 1 finds the first at 2. Fewer matches than asked
        ' returns 0, and NthOccurance 0 always returns 0.
        Dim NumFound, ReturnPos As Integer
        Dim ILoc, StartPos, EndPos, Incr As Integer
        If EXE_Mode Then On Error GoTo MessageError

        NumFound = 0
        ReturnPos = 0
        'Check to see if negative number of occurancesis being searched for
        If NthOccurance > 0 Then
            StartPos = 1
            EndPos = Len(InString)
            Incr = 1
        Else
            StartPos = Len(InString)
            EndPos = 1
            Incr = -1
        End If

        For ILoc = StartPos To EndPos Step Incr
            If Mid(InString, ILoc, 1) = CheckChar Then
                NumFound = NumFound + 1
                ReturnPos = ILoc
                If NumFound = System.Math.Abs(NthOccurance) Then Exit For
            End If
        Next ILoc

        'If the number of matches is less than the number of occurrences sought then
        'the starting position of the occurance does not exist.
        If NumFound = System.Math.Abs(NthOccurance) Then
            FindNthCharacterOccurrence = ReturnPos
        Else
            FindNthCharacterOccurrence = 0
        End If

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Find Nth Character Occurrence " & Err.Description & " Error Num=" & CStr(Err.Number))
        FindNthCharacterOccurrence = 0

    End Function

    '-----------------------------------------------------------------------
    '   Function Name: FindLastCharacterOccurrence
    '   Description:
    '   Modification history:
    '   created 12/19/02
    '-----------------------------------------------------------------------
    Public Function FindLastCharacterOccurrence(ByVal InString As String, ByRef CheckChar As String) As Integer
        ' Returns 0 when CheckChar does not occur. The result is the same as
        ' FindNthCharacterOccurrence with -1.
        Dim LastOcc, ILoc As Integer

        If EXE_Mode Then On Error GoTo MessageError

        LastOcc = 0

        For ILoc = 1 To Len(InString)
            If Mid(InString, ILoc, 1) = CheckChar Then
                LastOcc = ILoc
            End If
        Next ILoc

        FindLastCharacterOccurrence = LastOcc

        Exit Function

MessageError:
        MsgBox("FUNCTION: Common - Find Last Character Occurrence " & Err.Description & " Error Num=" & CStr(Err.Number))
        FindLastCharacterOccurrence = 0

    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   PIBtoSTR
    '   Description:    Changes the number to a string and returns the string for display
    ' on a form or chart.
    '   Modification history:
    '   1/11/94       copied from sumy09 and renamed.  previous was ToSTR()
    '-----------------------------------------------------------------------
    Public Function ToSTR(ByVal s As Date) As String
        Dim NumString As String

        ' ToString uses the current culture, so the date layout follows the machine settings.
        NumString = s.ToString

        ToSTR = NumString
    End Function

    Public Function ToSTR(ByVal s As Boolean) As String
        Dim NumString As String

        ' CInt(True) is -1, so True gives "-1" and False gives "0".
        NumString = CInt(s).ToString

        ToSTR = NumString
    End Function
    Public Function ToSTR(ByVal s As Single) As String
        Dim NumString As String

        ' ToString uses the current culture, so the decimal separator follows the machine
        ' settings.
        NumString = s.ToString

        ToSTR = NumString
    End Function
    Public Function ToSTR(ByVal s As Double) As String
        Dim NumString As String

        NumString = s.ToString

        ToSTR = NumString
    End Function

    Public Function ToSTR(ByVal s As Integer) As String
        Dim NumString As String

        NumString = s.ToString

        ToSTR = NumString
    End Function

    Public Function ToSTR(ByVal s As Long) As String
        Dim NumString As String

        NumString = s.ToString

        ToSTR = NumString
    End Function

    '-----------------------------------------------------------------------
    '   Sub Name:   ToHTMLTable
    '   Description:    Create an HTML table with the supplied cell content
    '            mainly for email notifications
    '   Input:   slist is list of rows
    '            bdcolumns (indexed of bold index integers in list separated by commas
    '              Headers are not similated with any specific html but should be bolded.
    '   Modification history:
    ' 5/25/2015 - copied from creating OHT
    '-----------------------------------------------------------------------
    Public Function ToHTMLTable(slist As List(Of String()), boldColumns As String, tablestyle As String, cellstyle As String) As String

        ' Cell text and both style strings are inserted as given, without HTML encoding. An empty
        ' list returns "".
        Dim html As String
        Dim colno As Integer

        If slist.Count = 0 Then Return ""

        html = "<table  " & tablestyle & ">"

        colno = 0
        If slist Is Nothing Then Return ""
        For Each row As String() In slist
            colno = 0
            html = html & "<tr>"
            For Each c As String In row
                ' boldColumns lists zero-based column numbers separated by commas with no spaces,
                ' for example "0,2". Wrapping both sides in commas keeps "1" from matching "11".
                If ("," & boldColumns & ",").Contains("," & colno.ToString & ",") Then
                    html = html & "<td " & cellstyle & "><b>" & c & "</b></td>"
                Else
                    html = html & "<td " & cellstyle & ">" & c & "</td>"
                End If
                colno += 1
            Next
            html = html & "</tr>"
        Next

        html = html & "</table>"
        Return html
    End Function
    ''' <summary>
    ''' Converst the input string to an uppercased version using the invariant culture
    ''' </summary>
    ''' <param name="str">the string to truncate</param>
    ''' <returns>The uppercased string </returns>
    ''' <remarks>Useful for lowercasing strings when comparing values quickly</remarks>
    Friend Function ToUpperAFT(ByVal str As String) As String
        ' Uses the fixed en-US culture with user overrides off, so the result does not depend on
        ' the machine's culture settings. Nothing and "" both give "", and any exception returns
        ' the input unchanged.
        Try
            If String.IsNullOrEmpty(str) = True Then Return ""
            Return str.ToUpper(CultureInfoObj)
        Catch ex As Exception
            Return str
        End Try
    End Function

    ''' <summary>
    ''' Converst the input string to a lowercased version using the invariant culture
    ''' </summary>
    ''' <param name="str">the string to truncate</param>
    ''' <returns>The lowercased string </returns>
    ''' <remarks>Useful for lowercasing strings when comparing values quickly</remarks>
    Friend Function ToLowerAFT(ByVal str As String) As String
        ' Same fixed en-US culture as ToUpperAFT. Nothing and "" both give "", and any exception
        ' returns the input unchanged.
        Try
            If String.IsNullOrEmpty(str) = True Then Return ""
            Return str.ToLower(CultureInfoObj)
        Catch ex As Exception
            Return str
        End Try

    End Function


End Module
