' Records the current scenario's visual report settings as named text lines in the parallel arrays
' mvarVRDataName and mvarVRDataLine, with their count in mvarNumVRLines.
' UpdateCurrentScenarioVRControl compares ScenarioVRData with mvarParentVRData one setting at a
' time and appends a line only where they differ, unless a full build is forced, in which case
' every setting is written. HasVRColorMapChanged supplies that test for each of the two colour
' maps. The show-options line works differently: both settings sets are turned into field strings,
' compared field by field, and dropped when every field comes out null.
Option Compare Text

Partial Friend Class CScenario

    'Purpose : Update current scenario visual preference control

    'Inputs  : ForceFullBuild: Optional flag to override normal checks
    Public Sub UpdateCurrentScenarioVRControl(Optional ByRef ForceFullBuild As Boolean = False)

        ' In EXE_Mode any runtime error is skipped and execution carries on with the next
        ' statement, so a bad index still leaves a partly built list. In other modes errors
        ' propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Dim Found As Boolean

        Dim DataType1 As datasourceEnum
        Dim DataType2 As datasourceEnum

        Dim Data1 As String
        Dim Data2 As String

        Dim iLen As Integer
        Dim Length1 As Integer, Length2 As Integer

        Dim n As Integer

        Dim I As Integer, J As Integer
        Dim Line1 As String, Line2 As String
        Dim ShowLine As String
        Dim SepPos As Integer

        Dim sepType As Integer

        Dim linecount As Integer

        Dim Force As Boolean

        ' linecount is the 1-based index of the last record written; element 0 of both arrays is
        ' never filled.
        linecount = 0

        'Determine if the difference strings should be built from scratch
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            ' The scenario at index 1 in the manager gets every setting written, whatever
            ' ForceFullBuild says, because its lines are not compared against anything.
            Force = True
        ElseIf ForceFullBuild Then
            Force = True
            Force = True
        End If

        'Since the Flowsheet strings will have the same fields in the same order
        '  a string compare using the compare data string subroutine can be used.
        SepPos = 1

        'Build line strings and loop through it to fix
        Line1 = BuildFullVRShowString(ScenarioVRData)

        ' On a forced build the complete field string is kept as it is, with no comparison against
        ' the parent.
        If Force Then
            ShowLine = Line1
        Else
            ' J is the read position in Line2, kept apart from SepPos so that each string is
            ' walked on its own cursor.
            J = 1
            Line2 = BuildFullVRShowString(mvarParentVRData)

            'The line strings should be the same length (already verified)
            iLen = 16

            ' ShowLine starts empty and CompareDataString appends one result per field to it;
            ' sepType 0 is passed to every GetStringData call.
            ShowLine = ""
            sepType = 0
            ' Both strings are read for exactly 16 fields; the count is fixed here rather than
            ' taken from the strings.
            For I = 1 To iLen
                GetStringData(Line1, SepPos, sepType, Data1, Length1, True)
                GetStringData(Line2, J, sepType, Data2, Length2, True)
                CompareDataString(2, ShowLine, Data1, Data2, DataType1, DataType2, Length1, Length2, 0)
                ' After the first field only, ShowLine is cut down with RightX(ShowLine, 1) before
                ' the remaining fields are added.
                If I = 1 Then ShowLine = RightX(ShowLine, 1)
            Next

            'If they are equal then just use blank line so it will be ignored
            SepPos = 1
            ' SepPos is reset to 1 above because AreAllFieldsNull reads ShowLine from a position,
            ' and that position must start at the beginning.
            If AreAllFieldsNull(ShowLine, SepPos) Then ShowLine = ""
        End If

        ' ShowLine is non-empty only on a forced build or when some field differed from the
        ' parent, so VRShowOptions, when present, is always the first record.
        If Len(ShowLine) > 0 Then
            linecount = linecount + 1
            ' Each record grows both parallel arrays by one with Preserve, keeping the earlier
            ' entries; names and lines always share the same index. When no record is added the
            ' arrays are not resized at all, so mvarNumVRLines, not the array bounds, gives the
            ' number of valid entries.
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRShowOptions"
            mvarVRDataLine(linecount) = ShowLine
        End If

        ' Like the settings below, AutoRefresh is recorded when it differs from the parent's
        ' value or when Force is set.
        If ScenarioVRData.AutoRefresh <> mvarParentVRData.AutoRefresh Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "AutoRefresh"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.AutoRefresh))
        End If
        ' Digits is written through ToSTR alone, without the CDecimalWrite step used for
        ' AutoRefresh and the font sizes.
        If ScenarioVRData.Digits <> mvarParentVRData.Digits Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRNumDigits"
            mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.Digits)
        End If

        ' Option Compare Text makes this string comparison case-insensitive, so a font name that
        ' differs from the parent only in letter case counts as unchanged. The same holds for
        ' every parameter-name and unit comparison below.
        If ScenarioVRData.Font.Name <> mvarParentVRData.Font.Name Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRFont"
            mvarVRDataLine(linecount) = ScenarioVRData.Font.Name
        End If
        ' Size, bold and italic share one record, so a change to any one of them writes all three
        ' as "size,bold,italic", with only the size passed through CDecimalWrite.
        If ScenarioVRData.Font.Size <> mvarParentVRData.Font.Size Or ScenarioVRData.Font.Bold <> mvarParentVRData.Font.Bold Or ScenarioVRData.Font.Italic <> mvarParentVRData.Font.Italic Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRFontStyle"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.Font.Size)) & "," & ToSTR(ScenarioVRData.Font.Bold) & "," & ToSTR(ScenarioVRData.Font.Italic)
        End If


        ' The title font follows the same two-record pattern as the main font: the name alone,
        ' then size, bold and italic together.
        If ScenarioVRData.TitleFont.Name <> mvarParentVRData.TitleFont.Name Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRTitleFont"
            mvarVRDataLine(linecount) = ScenarioVRData.TitleFont.Name
        End If
        If ScenarioVRData.TitleFont.Size <> mvarParentVRData.TitleFont.Size Or ScenarioVRData.TitleFont.Bold <> mvarParentVRData.TitleFont.Bold Or ScenarioVRData.TitleFont.Italic <> mvarParentVRData.TitleFont.Italic Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRTitleFontStyle"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.TitleFont.Size)) & "," & ToSTR(ScenarioVRData.TitleFont.Bold) & "," & ToSTR(ScenarioVRData.TitleFont.Italic)
        End If

        ' The legend font uses the same name and style pair of records.
        If ScenarioVRData.LegendFont.Name <> mvarParentVRData.LegendFont.Name Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRLegendFont"
            mvarVRDataLine(linecount) = ScenarioVRData.LegendFont.Name
        End If
        If ScenarioVRData.LegendFont.Size <> mvarParentVRData.LegendFont.Size Or ScenarioVRData.LegendFont.Bold <> mvarParentVRData.LegendFont.Bold Or ScenarioVRData.LegendFont.Italic <> mvarParentVRData.LegendFont.Italic Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRLegendFontStyle"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.LegendFont.Size)) & "," & ToSTR(ScenarioVRData.LegendFont.Bold) & "," & ToSTR(ScenarioVRData.LegendFont.Italic)
        End If

        If ScenarioVRData.VRColorMapOptions <> mvarParentVRData.VRColorMapOptions Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRColorMapOptions"
            mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.VRColorMapOptions)
        End If


        ' Only colour maps 0 and 1 are checked. HasVRColorMapChanged does not look at Force, so
        ' Force is checked here to write every map on a full build.
        For n = 0 To 1
            If HasVRColorMapChanged(n) Or Force Then

                ' A map that changed writes six records in a fixed order: count, parameter with
                ' units, absolute flag, values, operations and colours. Each name ends in the map
                ' index, for example "VRNumColorMaps0".
                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRNumColorMaps" & ToSTR(n)
                mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.VRColorMaps(n))

                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRColorMapParam" & ToSTR(n)
                ' Parameter and units are joined by ", " with a space, unlike the bare "," used in
                ' the list records below.
                mvarVRDataLine(linecount) = ScenarioVRData.VRColorMapParam(n) & ", " & ScenarioVRData.VRColorMapUnits(n)

                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRColorMapAbsolute" & ToSTR(n)
                mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.VRColorMapAbs(n))

                'Color map values
                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRColorMapValue" & ToSTR(n)
                Data1 = vbNullString
                ' The loop writes entries 1 to count-1, each followed by a comma, and the last
                ' entry is added after it with no trailing comma. With a count of 3 and values 10,
                ' 20, 30 the line becomes "10,20,30". With a count of 0 the loop is skipped and
                ' element 0 is written alone.
                For I = 1 To ScenarioVRData.VRColorMaps(n) - 1
                    Data1 = Data1 & CDecimalWrite(ToSTR(ScenarioVRData.VRColorMapValue(n, I))) & ","
                Next I
                Data1 = Data1 & CDecimalWrite(ToSTR(ScenarioVRData.VRColorMapValue(n, ScenarioVRData.VRColorMaps(n))))
                mvarVRDataLine(linecount) = Data1

                'Color map operations
                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRColorMapOperation" & ToSTR(n)
                Data1 = vbNullString
                ' The operations list uses the same last-without-comma layout as the values, but
                ' without CDecimalWrite.
                For I = 1 To ScenarioVRData.VRColorMaps(n) - 1
                    Data1 = Data1 & ToSTR(ScenarioVRData.VRColorMapOper(n, I)) & ","
                Next I
                Data1 = Data1 & ToSTR(ScenarioVRData.VRColorMapOper(n, ScenarioVRData.VRColorMaps(n)))
                mvarVRDataLine(linecount) = Data1


                'Color map colors
                linecount = linecount + 1
                ReDim Preserve mvarVRDataName(linecount)
                ReDim Preserve mvarVRDataLine(linecount)
                mvarVRDataName(linecount) = "VRColorMapColor" & ToSTR(n)
                Data1 = vbNullString
                ' Colours are joined the same way, one ToSTR entry per map entry.
                For I = 1 To ScenarioVRData.VRColorMaps(n) - 1
                    Data1 = Data1 & ToSTR(ScenarioVRData.VRColorMapColor(n, I)) & ","
                Next I
                Data1 = Data1 & ToSTR(ScenarioVRData.VRColorMapColor(n, ScenarioVRData.VRColorMaps(n)))
                mvarVRDataLine(linecount) = Data1
            End If
        Next n

        ' Filter index 1 is written as VROutputFilter, and index 0 below as VRInputFilter; the
        ' pipe and junction lists use the same 1 and 0 split.
        If ScenarioVRData.VRParamFilter(1) <> mvarParentVRData.VRParamFilter(1) Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VROutputFilter"
            mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.VRParamFilter(1))
        End If

        Found = False

        ' A different count, or Force, marks the list as changed without looking at the entries.
        ' The entry loop runs only when both counts are equal, so indices 1 to count are read from
        ' both settings sets.
        If ScenarioVRData.NumPipeParams(1) <> mvarParentVRData.NumPipeParams(1) Or Force Then
            Found = True
        Else

            For I = 1 To ScenarioVRData.NumPipeParams(1)
                ' An output entry counts as changed if either its parameter or its unit differs,
                ' and the first difference ends the search.
                If ScenarioVRData.PipeParameters(1, I) <> mvarParentVRData.PipeParameters(1, I) Then
                    Found = True
                    Exit For
                ElseIf ScenarioVRData.PipeUnits(1, I) <> mvarParentVRData.PipeUnits(1, I) Then
                    Found = True
                    Exit For
                End If
            Next I

        End If

        If Found Then

            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRPipeOutput"
            ' The count leads the line, followed by each parameter. Two parameters 5 and 7 give
            ' "2,5,7", and the units record below has the same form, for example "2,u1,u2".
            Data1 = ToSTR(ScenarioVRData.NumPipeParams(1))
            For I = 1 To ScenarioVRData.NumPipeParams(1)
                Data1 = Data1 & "," & ToSTR(ScenarioVRData.PipeParameters(1, I))
            Next I
            mvarVRDataLine(linecount) = Data1

            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRPipeOutputUnits"
            Data1 = ToSTR(ScenarioVRData.NumPipeParams(1))
            For I = 1 To ScenarioVRData.NumPipeParams(1)
                Data1 = Data1 & "," & ScenarioVRData.PipeUnits(1, I)
            Next I
            mvarVRDataLine(linecount) = Data1

        End If

        Found = False

        ' Junction outputs repeat the pipe-output test: count or Force first, then parameter and
        ' unit for each entry.
        If ScenarioVRData.NumJctParams(1) <> mvarParentVRData.NumJctParams(1) Or Force Then
            Found = True
        Else
            For I = 1 To ScenarioVRData.NumJctParams(1)
                If ScenarioVRData.JctParameters(1, I) <> mvarParentVRData.JctParameters(1, I) Then
                    Found = True
                    Exit For
                ElseIf ScenarioVRData.JctUnits(1, I) <> mvarParentVRData.JctUnits(1, I) Then
                    Found = True
                    Exit For
                End If
            Next I
        End If

        If Found Then


            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRJctOutput"
            ' As for pipes, the junction parameter record and its units record each start with the
            ' count.
            Data1 = ToSTR(ScenarioVRData.NumJctParams(1))
            For I = 1 To ScenarioVRData.NumJctParams(1)
                Data1 = Data1 & "," & ToSTR(ScenarioVRData.JctParameters(1, I))
            Next I
            mvarVRDataLine(linecount) = Data1

            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRJctOutputUnits"
            Data1 = ToSTR(ScenarioVRData.NumJctParams(1))
            For I = 1 To ScenarioVRData.NumJctParams(1)
                Data1 = Data1 & "," & ScenarioVRData.JctUnits(1, I)
            Next I
            mvarVRDataLine(linecount) = Data1
        End If

        If ScenarioVRData.VRParamFilter(0) <> mvarParentVRData.VRParamFilter(0) Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRInputFilter"
            mvarVRDataLine(linecount) = ToSTR(ScenarioVRData.VRParamFilter(0))
        End If

        Found = False

        ' Input lists compare only parameters, not units, and write no units record.
        If ScenarioVRData.NumPipeParams(0) <> mvarParentVRData.NumPipeParams(0) Or Force Then
            Found = True
        Else
            For I = 1 To ScenarioVRData.NumPipeParams(0)
                If ScenarioVRData.PipeParameters(0, I) <> mvarParentVRData.PipeParameters(0, I) Then
                    Found = True
                    Exit For
                End If
            Next I
        End If

        If Found Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRPipeInput"
            Data1 = ToSTR(ScenarioVRData.NumPipeParams(0))
            For I = 1 To ScenarioVRData.NumPipeParams(0)
                Data1 = Data1 & "," & ToSTR(ScenarioVRData.PipeParameters(0, I))
            Next I
            mvarVRDataLine(linecount) = Data1
        End If

        Found = False

        ' Junction inputs follow the pipe-input rule: the count is compared first, then the
        ' parameters only.
        If ScenarioVRData.NumJctParams(0) <> mvarParentVRData.NumJctParams(0) Or Force Then
            Found = True
        Else
            For I = 1 To ScenarioVRData.NumJctParams(0)
                If ScenarioVRData.JctParameters(0, I) <> mvarParentVRData.JctParameters(0, I) Then
                    Found = True
                    Exit For
                End If
            Next I
        End If

        If Found Then

            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRJctInput"
            Data1 = ToSTR(ScenarioVRData.NumJctParams(0))
            For I = 1 To ScenarioVRData.NumJctParams(0)
                Data1 = Data1 & "," & ToSTR(ScenarioVRData.JctParameters(0, I))
            Next I
            mvarVRDataLine(linecount) = Data1
        End If

        ' Either coordinate changing writes both as "x,y", each passed through CDecimalWrite.
        If ScenarioVRData.VRTitleX <> mvarParentVRData.VRTitleX Or ScenarioVRData.VRTitleY <> mvarParentVRData.VRTitleY Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRTitleLocation"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.VRTitleX)) & "," & CDecimalWrite(ToSTR(ScenarioVRData.VRTitleY))
        End If
        ' The legend position is written as one "x,y" record, in the same way as the title
        ' position.
        If ScenarioVRData.VRLegendX <> mvarParentVRData.VRLegendX Or ScenarioVRData.VRLegendY <> mvarParentVRData.VRLegendY Or Force Then
            linecount = linecount + 1
            ReDim Preserve mvarVRDataName(linecount)
            ReDim Preserve mvarVRDataLine(linecount)
            mvarVRDataName(linecount) = "VRLegendLocation"
            mvarVRDataLine(linecount) = CDecimalWrite(ToSTR(ScenarioVRData.VRLegendX)) & "," & CDecimalWrite(ToSTR(ScenarioVRData.VRLegendY))
        End If

        ' Consumers read exactly mvarNumVRLines records from the arrays.
        mvarNumVRLines = linecount

    End Sub


    'Purpose : Check to see if a color map has changed

    'Inputs  : imap: Color map index
    Private Function HasVRColorMapChanged(ByRef imap As Integer) As Boolean

        ' The tests run from the cheapest to the most costly and stop at the first difference:
        ' count, parameter, units and absolute flag, then each entry's value, colour and
        ' operation. The entry loop runs only when the counts match, so both sets are indexed over
        ' the same range 1 to count. Force is not checked here.
        Dim Found As Boolean
        Dim n As Integer


        Found = False

        If ScenarioVRData.VRColorMaps(imap) <> mvarParentVRData.VRColorMaps(imap) Then
            Found = True
        ElseIf ScenarioVRData.VRColorMapParam(imap) <> mvarParentVRData.VRColorMapParam(imap) Then
            Found = True
        ElseIf ScenarioVRData.VRColorMapUnits(imap) <> mvarParentVRData.VRColorMapUnits(imap) Then
            Found = True
        ElseIf ScenarioVRData.VRColorMapAbs(imap) <> mvarParentVRData.VRColorMapAbs(imap) Then
            Found = True
        Else
            ' A count of 0 skips the loop, so two maps that agree on count, parameter, units and
            ' flag are treated as unchanged.
            For n = 1 To ScenarioVRData.VRColorMaps(imap)
                If ScenarioVRData.VRColorMapValue(imap, n) <> mvarParentVRData.VRColorMapValue(imap, n) Then
                    Found = True
                    Exit For
                ElseIf ScenarioVRData.VRColorMapColor(imap, n) <> mvarParentVRData.VRColorMapColor(imap, n) Then
                    Found = True
                    Exit For
                ElseIf ScenarioVRData.VRColorMapOper(imap, n) <> mvarParentVRData.VRColorMapOper(imap, n) Then
                    Found = True
                    Exit For
                End If
            Next n
        End If

        ' The result is False only when every check above found both sets equal.
        HasVRColorMapChanged = Found

    End Function

End Class
