Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The output's special values, root results, yes/no texts, run times and launching of files
''' and web pages.
''' </summary>
Partial Module COMMON

    ''' <summary>
    ''' What CommonNumbers.FindRoot found.
    ''' </summary>
    Public Enum rootEnum
        rootNone = 0
        RootUnique = 1
        RootMultiple = 2
        RootUniqueUnsatisfactory = 3
        RootMultipleUnsatisfactory = 4
        RootImaginary = 5
        RootError = 6
    End Enum

    ' A special output value is a flag that stands in an output array in place of a number:
    ' flag N is -N times this step. Real results are never this far below zero.
    Private Const SpecialOutputStep As Double = 1.0E+20
    ' Index 0 is the threshold itself; as a flag it is "not used", kept below all the others.
    Private Const NotUsedFlagNumber As Integer = 1000

    ''' <summary>
    ''' The special output value number Index (1 "See General", 2 "See Losses", 3 "N/A", 4 "No
    ''' Solution", 0 "Not Used", higher numbers other values that do not apply). With Threshold
    ''' set, the bound just below flag Index instead: a value above GetSpecialOutputFlags(0, True)
    ''' is a real number, one above GetSpecialOutputFlags(N, True) and not above that is one of
    ''' flags 1 to N.
    ''' </summary>
    Public Function GetSpecialOutputFlags(ByVal Index As Integer, Optional ByVal Threshold As Boolean = False) As Double
        If Threshold Then Return -(Index + 0.5) * SpecialOutputStep
        If Index = 0 Then Index = NotUsedFlagNumber
        Return -Index * SpecialOutputStep
    End Function

    ''' <summary>
    ''' The number of the special value Value stands for, or 0 when it is a real number.
    ''' </summary>
    Private Function SpecialOutputFlagNumber(ByVal Value As Double) As Integer
        If Value > GetSpecialOutputFlags(0, True) Then Return 0
        Return CInt(Math.Round(-Value / SpecialOutputStep))
    End Function

    ''' <summary>
    ''' The text the output shows for a special value; a real number is given as it is.
    ''' </summary>
    Public Function GetSpecialOutputText(ByVal Value As Double) As String
        Select Case SpecialOutputFlagNumber(Value)
            Case 0
                Return ToSTR(Value)
            Case 1
                Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See General", "", "", "", "")
            Case 2
                Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See Losses", "", "", "", "")
            Case 4
                Return LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
            Case NotUsedFlagNumber
                Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not Used", "", "", "", "")
            Case Else
                Return GetSpecialOutputTextNA()
        End Select
    End Function

    ''' <summary>
    ''' The text of a value that does not apply.
    ''' </summary>
    Public Function GetSpecialOutputTextNA() As String
        Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "")
    End Function

    ''' <summary>
    ''' "Yes" for an applied item, "No" otherwise.
    ''' </summary>
    Public Function GetAppliedYesNo(ByVal Applied As Boolean) As String
        If Applied Then
            Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Yes", "", "", "", "")
        Else
            Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No", "", "", "", "")
        End If
    End Function

    ''' <summary>
    ''' Seconds since StartTime, a value of DateAndTime.Timer; a run past midnight counts on.
    ''' </summary>
    Public Function CurrentRunTime(ByVal StartTime As Double) As Single
        Dim Elapsed As Double = DateAndTime.Timer - StartTime
        If Elapsed < 0 Then Elapsed += 86400.0#
        Return CSng(Elapsed)
    End Function

    ''' <summary>
    ''' A time in seconds as hours, minutes and seconds, e.g. 3725.5 as "1 hr 2 min 5.50 sec".
    ''' ShowDays gives whole days apart; ShowZero keeps the leading parts that are zero; Decimals
    ''' is the seconds' decimal places; LastPart -1 shows down to the seconds, 1 to the minutes,
    ''' 2 to the hours.
    ''' </summary>
    Public Function TimeDisplay(ByVal Seconds As Double, ByVal ShowDays As Boolean, ByVal ShowZero As Boolean, ByVal Decimals As Integer, ByVal LastPart As Integer) As String
        Dim Days, Hours, Minutes As Long
        Dim Parts As New List(Of String)
        Dim Fmt As String = "0"

        If Decimals > 0 Then Fmt = "0." & New String("0"c, Decimals)
        If ShowDays Then
            Days = CLng(Int(Seconds / 86400.0#))
            Seconds -= Days * 86400.0#
        End If
        Hours = CLng(Int(Seconds / 3600.0#))
        Seconds -= Hours * 3600.0#
        Minutes = CLng(Int(Seconds / 60.0#))
        Seconds -= Minutes * 60.0#

        If ShowDays And (Days > 0 Or ShowZero) Then Parts.Add(Days & " day")
        If Hours > 0 Or ShowZero Or Parts.Count > 0 Then Parts.Add(Hours & " hr")
        If LastPart <> 2 Then
            If Minutes > 0 Or ShowZero Or Parts.Count > 0 Then Parts.Add(Minutes & " min")
            If LastPart <> 1 Then Parts.Add(Format(Seconds, Fmt) & " sec")
        End If
        Return String.Join(" ", Parts.ToArray())
    End Function

    ''' <summary>
    ''' Opens a file, or a web or mail address (any target with Flag 1), with the program the
    ''' system has for it; with Wait the call returns when that program ends. False when there is
    ''' nothing to open or it could not be opened.
    ''' </summary>
    Public Function LaunchApp(ByVal Target As String, Optional ByVal Flag As Integer = 0, Optional ByVal Wait As Boolean = False, Optional ByVal Arguments As String = Nothing) As Boolean
        If CommonStrings.EmptyString(Target) Then Return False
        If Flag <> 1 And Not (Target Like "*://*" Or Target Like "mailto:*") And Not IO.File.Exists(Target) Then
            MsgBox("The file " & Target & " could not be found.", MsgBoxStyle.Exclamation, AFTAppName)
            Return False
        End If
        Try
            Dim Info As New ProcessStartInfo(Target)
            Info.UseShellExecute = True
            ' Mono's shell start runs the target itself and no opener: on Unix the system's opener, xdg-open, gets it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then Info = New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False}
            If Arguments IsNot Nothing Then Info.Arguments = Arguments
            Dim Proc As Process = Process.Start(Info)
            If Wait And Proc IsNot Nothing Then Proc.WaitForExit()
            Return True
        Catch ex As Exception
            MsgBox("Could not open " & Target & ": " & ex.Message, MsgBoxStyle.Exclamation, AFTAppName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when entries 1 to Count of Values all equal Value.
    ''' </summary>
    Public Function IsBoolArrayAll(ByVal Value As Boolean, ByRef Values() As Boolean, ByVal Count As Integer) As Boolean
        Dim i As Integer
        For i = 1 To Count
            If Values(i) <> Value Then Return False
        Next i
        Return True
    End Function

    ''' <summary>
    ''' The text of a run-time error number.
    ''' </summary>
    Public Function errorDescription(ByVal ErrorNumber As Integer) As String
        Return ErrorToString(ErrorNumber)
    End Function

    ''' <summary>
    ''' Tells the user of an error in a routine.
    ''' </summary>
    Public Sub DisplayErrMsg(ByVal Routine As String, ByVal Description As String)
        MsgBox("An error occurred in " & Routine & ":" & vbCrLf & Description, MsgBoxStyle.Exclamation, AFTAppName)
    End Sub

    ''' <summary>
    ''' Tells the user of an error in a routine, with what it means for the model; a Major one as
    ''' critical.
    ''' </summary>
    Public Sub HandleError(ByVal Major As Boolean, ByVal Routine As String, ByVal ErrorNumber As Integer, ByVal Description As String, ByVal Advice As String)
        Dim Style As MsgBoxStyle = If(Major, MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        MsgBox("Error " & ErrorNumber & " in " & Routine & ": " & Description & vbCrLf & vbCrLf & Advice, Style, AFTAppName)
    End Sub

    ''' <summary>
    ''' Tells the user of the error just raised (Err) in a routine.
    ''' </summary>
    Public Sub ShowError(ByVal Routine As String)
        DisplayErrMsg(Routine, Err.Description)
    End Sub

    ''' <summary>
    ''' Asked when a window is left with Cancel (Cancel set): True when the user keeps working in
    ''' it instead of dropping the changes. False, with nothing asked, otherwise.
    ''' </summary>
    Public Function UserCancelCheck(ByRef Cancel As Boolean) As Boolean
        If Not Cancel Then Return False
        If MsgBox("Discard the changes made in this window?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) = MsgBoxResult.No Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The number format of a format index: 1 to 3 decimals for 1 to 3, "0" otherwise.
    ''' </summary>
    Public Function GetNumberFormatTextFromIndex(ByVal Index As Integer) As String
        If Index < 1 Or Index > 3 Then Return "0"
        Return "0." & New String("0"c, Index)
    End Function

    ''' <summary>
    ''' The index of the connected database with this description, 0 when there is none.
    ''' </summary>
    Public Function GetDBIndex(ByVal Description As String) As Integer
        Dim i As Integer
        For i = 1 To COMPDATA.NumDatabases
            If COMPDATA.DatabaseObj(i) IsNot Nothing AndAlso Trim(COMPDATA.DatabaseObj(i).Description) = Trim(Description) Then Return i
        Next i
        Return 0
    End Function

End Module
