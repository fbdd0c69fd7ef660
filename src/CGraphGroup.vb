' Holds the settings of one named group of graphs and turns them into, or back from, one
' semicolon-delimited line of text. Inside each field, semicolons are stored as Chr(18) and line
' breaks in the layout and display name as "~~", so the outer split stays intact. The shared
' routines load and save every group in Graph.CurrentGraphGroups under a "[GRAPH GROUPS]" section.
' Under Option Compare Text, string comparisons here ignore case.
Option Compare Text

Friend Class CGraphGroup

    ''' <summary>
    ''' Raised at the end of every SetProperties call, even when the input string is empty.
    ''' </summary>
    Friend Event PropertiesChanged(ByVal GS As CGraphGroup)

    Friend Property Name As String = ""
    Friend Property GraphCount As Integer = 0
    Friend Property Layout As String = ""
    Friend Property DisplayName As String = ""
    Friend Property Index As Integer = 0

    Friend Property MultiScenario As Boolean
    Friend Property ExcelPath As String = ""
    Friend Property ShowHeaders As Boolean = True
    Friend Property ShowSingleX As Boolean = False
    Friend Property ShowColorChecks As Boolean = False
    Friend Property ShowScenarioFullPath As Boolean = False

    ''' <summary>
    ''' Serialized as the ninth field, with its own semicolons swapped for Chr(18).
    ''' </summary>
    Friend Property Format() As CGraphSetFormat = New CGraphSetFormat

    Public Sub New(sProperties As String)
        ' Semicolon-delimited: Plot name, number of graphs, layout, and display name
        SetProperties(sProperties)
    End Sub

    ''' <summary>
    ''' Copies by round-tripping through GetProperties, so the new group parses its own Format from
    ''' the text rather than sharing the source's object.
    ''' </summary>
    Public Sub New(gsiCopy As CGraphGroup)
        Name = gsiCopy.Name
        SetProperties(gsiCopy.GetProperties)
    End Sub

    ''' <summary>
    ''' Fields are read in fixed order, each in its own Try, so a missing or unconvertible field
    ''' keeps its current value. For example, "Plots;3" sets only Name and GraphCount.
    ''' </summary>
    Public Sub SetProperties(str As String)

        Dim Str2() As String, sep As Char()

        If str <> "" Then

            ' separated by a semicolon
            sep = New Char(0) {";"c}
            Str2 = str.Split(sep)

            Try
                If Str2.Length >= 1 Then Name = Str2(0).Replace(Chr(18), ";")
            Catch
            End Try
            Try
                ' Implicit string-to-Integer conversion; text like "abc" throws, is caught, and
                ' GraphCount stays unchanged.
                If Str2.Length >= 2 Then GraphCount = Str2(1)
            Catch
            End Try
            Try
                ' Undoes GetProperties in reverse: "~~" becomes a line break, then Chr(18) becomes
                ' ";".
                If Str2.Length >= 3 Then Layout = Str2(2).Replace("~~", vbNewLine).Replace(Chr(18), ";")
            Catch
            End Try
            Try
                If Str2.Length >= 4 Then DisplayName = Str2(3).Replace("~~", vbNewLine).Replace(Chr(18), ";")
            Catch
            End Try
            Try
                If Str2.Length >= 5 Then Index = Str2(4)
            Catch
            End Try
            Try
                ' Expects the "True"/"False" text that GetProperties writes for Booleans.
                If Str2.Length >= 6 Then MultiScenario = Str2(5)
            Catch
            End Try
            Try
                If Str2.Length >= 7 Then ExcelPath = Str2(6).Replace(Chr(18), ";")
            Catch
            End Try
            Try
                If Str2.Length >= 8 Then ShowHeaders = Str2(7)
            Catch
            End Try
            Try
                ' Format's own text uses semicolons, so it is stored with Chr(18) in their place
                ' (as are those in the names, layout and Excel path) and restored here before
                ' parsing; otherwise the outer split would break it apart.
                If Str2.Length >= 9 Then Format.SetProperties(Str2(8).Replace(Chr(18), ";"))
            Catch
            End Try
            Try
                If Str2.Length >= 10 Then ShowColorChecks = Str2(9)
            Catch
            End Try
            Try
                If Str2.Length >= 11 Then ShowScenarioFullPath = Str2(10)
            Catch
            End Try

        End If

        RaiseEvent PropertiesChanged(Me)

    End Sub

    ''' <summary>
    ''' Writes the eleven fields in the exact order SetProperties reads them, escaping semicolons
    ''' and line breaks.
    ''' </summary>
    Public Function GetProperties() As String
        Dim Str As String = "", sblank As String = ""

        Str = sblank & Name.Replace(";", Chr(18)) & ";" & GraphCount & ";" & Layout.Replace(vbNewLine, "~~").Replace(";", Chr(18)) & ";" & DisplayName.Replace(vbNewLine, "~~").Replace(";", Chr(18))
        Str = Str & ";" & Index & ";" & MultiScenario & ";" & ExcelPath.Replace(";", Chr(18)) & ";" & ShowHeaders & ";" & Format.GetProperties.Replace(";", Chr(18))
        Str = Str & ";" & ShowColorChecks & ";" & ShowScenarioFullPath

        GetProperties = Str
    End Function

    ''' <summary>
    ''' Clears the current groups, reads the count line, then reads one "Graph Group #n Data" line
    ''' per group and adds each group keyed by its Name.
    ''' </summary>
    Friend Shared Sub ReadAllGraphGroups(ByRef FileNum As Integer, ByRef ErrLocation As String, ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single)
        Dim Ipos As Integer, l As Integer, I As Integer
        Dim Str As String = "", Found As Boolean, NumberStr As String, Str2 As String = ""
        Dim numGraphsets As Integer, GS As CGraphGroup, GS2 As CGraphGroup

        NumberStr = ""
        ' Errors are skipped only in EXE_Mode; otherwise they propagate to the caller.
        If EXE_Mode = True Then On Error Resume Next

        l = 0
        ErrLocation = ""
        Ipos = 1
        I = 0

        Graph.CurrentGraphGroups.Clear()

        numGraphsets = 0
        GetInputLine("Number of Graph Groups", l, Str, ErrLocation)
        ' The count is parsed only when l is positive; otherwise no group lines are read and the
        ' default group below is added.
        If l > 0 Then numGraphsets = CInteger(Str, False)
        For I = 0 To numGraphsets - 1
            GS = New CGraphGroup("")
            Str2 = "Graph Group #" & ToSTR(I + 1) & " Data"
            GetInputLine(Str2, l, Str, ErrLocation)
            GS.SetProperties(AddFluidComma(Str, True))
            ' A group with neither a name nor a display name is shown as "My Graphs".
            If GS.Name = "" Then
                If GS.DisplayName = "" Then
                    GS.DisplayName = "My Graphs"
                End If
            End If

            Graph.CurrentGraphGroups.Add(GS.Name, GS)

            If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer < 5 Then

            End If

        Next

        ' Guarantees at least one group exists after loading.
        If Graph.CurrentGraphGroups.Count = 0 Then
            ' this will add a default graph group
            GS2 = New CGraphGroup("")
            GS2.DisplayName = "My Graphs"
            Graph.CurrentGraphGroups.Add("", GS2)
        End If

    End Sub

    ''' <summary>
    ''' Writes the section header, the count and one numbered line per group, matching the labels
    ''' that ReadAllGraphGroups looks for.
    ''' </summary>
    Friend Shared Sub SaveAllGraphGroups(ByRef FileNum As Integer)
        Dim I As Integer, sep As String = "", s As CGraphGroup

        sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        PrintLine(FileNum, " ")
        PrintLine(FileNum, "[GRAPH GROUPS]")
        PrintLine(FileNum, "Number of Graph Groups=" & Graph.CurrentGraphGroups.Count)
        For I = 0 To Graph.CurrentGraphGroups.Count - 1
            ' Numbering follows the order of Values, starting at 1.
            PrintLine(FileNum, "Graph Group #" & I + 1 & " Data = " & RemoveFluidComma(Graph.CurrentGraphGroups.Values(I).GetProperties, "", True))
        Next

    End Sub

End Class
