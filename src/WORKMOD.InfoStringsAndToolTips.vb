' Fits the visual-report zoom to the visible model, resets initial guesses and valve and pump
' states, writes and parses comma-separated placement records for pipes and junctions, relinks
' duplicated objects, and builds hover tooltips and DataSets. Everything works on the shared
' PipeObj and JctObj arrays, indexed from 1 to MaxPipeIndex and MaxJctIndex. The tooltip and
' DataSet builders share the FillPopup and output row helpers, whose List(Of String()) rows are
' either rendered through ToHTMLTable or turned into DataTables by listToTable. Option Compare
' Text makes string comparisons in this module case-insensitive.
Option Compare Text

Imports AFTWinForms
Imports System.Math
Partial Module WORKMOD


#Region " TOOL TIP"


#End Region

    ''' <summary>
    ''' Returns a zoom percentage clamped to 2..200, or 100 when the model has no pipes or
    ''' junctions. It takes the bounding box of the visible pipe vertices and junction centres and
    ''' divides the window size by the extent on each axis. It then uses the smaller scale at 95% so
    ''' that the drawing fits. Example: a width of 1000 over an x extent of 4000 gives 0.25, and a
    ''' height of 800 over a y extent of 200 gives 4. The smaller scale, 0.25, gives 100*0.25*0.95 =
    ''' 23.75, stored as 24.
    ''' </summary>
    Function ZoomFitToVR() As Integer
        Dim n As Integer = 100
        If GlobalMod.MaxPipeIndex + MaxJctIndex = 0 Then
        Else
            Dim pipes(1) As Integer
            Dim nPipe As Integer
            Dim jcts(1) As Integer
            Dim nJct As Integer
            Dim anots(1) As Integer
            Dim nAnot As Integer

            ' The Fill routines fill the one-slot arrays with the visible objects and return the
            ' counts, and entries 1..count are read below.
            FillPipeArray(GlobalMod.ObjSelectEnum.ObjSelectVisualReportVisible, pipes, nPipe, False, -1)
            FillJctArray(GlobalMod.ObjSelectEnum.ObjSelectVisualReportVisible, jcts, nJct, False, -1, 0)
            FillAnnotArray(GlobalMod.ObjSelectEnum.ObjSelectVisualReportVisible, anots, nAnot)

            Dim w1 As Single
            Dim h1 As Single
            With FORMVisual
                Dim winheight As Single
                Dim winwidth As Single
                Dim minx As Single
                Dim maxx As Single
                Dim miny As Single
                Dim maxy As Single

                winheight = GlobalMod.FORMVisual.Height
                winwidth = GlobalMod.FORMVisual.Width
                ' The extents of the shown pipes' vertices and junctions' centres.
                minx = Single.MaxValue
                ' Sentinel starting values, so the first vertex or centre seen replaces each
                ' bound.
                miny = Single.MaxValue
                maxx = Single.MinValue
                maxy = Single.MinValue
                For i As Integer = 1 To nPipe
                    For k As Integer = 1 To PipeObj(pipes(i)).NumVerticies
                        minx = Min(minx, PipeObj(pipes(i)).Xwksp(k))
                        maxx = Max(maxx, PipeObj(pipes(i)).Xwksp(k))
                        miny = Min(miny, PipeObj(pipes(i)).Ywksp(k))
                        maxy = Max(maxy, PipeObj(pipes(i)).Ywksp(k))
                    Next
                Next
                For i As Integer = 1 To nJct
                    minx = Min(minx, JctObj(jcts(i)).CenterX)
                    maxx = Max(maxx, JctObj(jcts(i)).CenterX)
                    miny = Min(miny, JctObj(jcts(i)).CenterY)
                    maxy = Max(maxy, JctObj(jcts(i)).CenterY)
                Next

                ' An axis with no extent is not divided, which leaves its scale at 0.
                If (maxx <> minx) Then
                    w1 = winwidth / (maxx - minx)
                End If
                If (maxy <> miny) Then
                    h1 = winheight / (maxy - miny)
                End If
            End With
            Dim zoom As Integer
            If w1 < h1 Then
                zoom = 100 * w1 * 0.95
            Else
                zoom = 100 * h1 * 0.95
            End If
            If zoom > 200 Then
                zoom = 200
            End If
            If zoom < 2 Then
                zoom = 2
            End If
            n = zoom
        End If
        Return n

    End Function

    ''' <summary>
    ''' Clears the initial flow, pressure and temperature guesses, with units "None", for every pipe
    ''' and junction, and copies SpecialCondition into SpecialConditionSolver. Valves and pumps also
    ''' get state 0 and ModelStatus 0. SetModelStatus runs once at the end, and only if at least one
    ''' valve or pump was reset. The wait cursor is shown during the loops.
    ''' </summary>
    Sub ClearInitial()
        Cursor.Current = Cursors.WaitCursor
        Dim J As Integer

        Dim update As Integer = 0

        For i = 1 To MaxPipeIndex
            With PipeObj(i)

                .InitialFlow = 0
                .InitialFlowUnits = "None"

                .SpecialConditionSolver = .SpecialCondition


            End With
        Next i
        For j = 1 To MaxJctIndex
            With JctObj(j)
                .InitialPressure = 0
                .InitialPressureUnits = "None"
                .InitialTemperature = 0
                .InitialTemperatureUnits = "None"


                'pumps
                If .JctType = JctTypeEnum.eJTvalve Then
                    .JControlValve.ValveState = 0
                    .ModelStatus = 0
                    ' update is an Integer, so True stores -1, and the later If treats any nonzero
                    ' value as true.
                    update = True

                ElseIf .JctType = JctTypeEnum.eJTpump Then
                    .JPump.PumpState = 0
                    .ModelStatus = 0
                    update = True
                End If

                .SpecialConditionSolver = .SpecialCondition
            End With
        Next j

        If update Then
            SetModelStatus(False, False, True)
        End If
        Cursor.Current = Cursors.Default

    End Sub

    'Returns a message string corresponding to input error code
    Function CMDialogErrorCheck(ByRef Err_Code As Integer) As String

        Dim messageString As String

        ' Only Case Else exists, so every code produces the generic text. For example, 5 gives
        ' "Unknown error (5)." with the number formatted by ToSTR.
        Select Case Err_Code

            Case Else


                messageString = "Unknown error (" + ToSTR(Err_Code) + ")."


        End Select

        CMDialogErrorCheck = messageString

    End Function

    ''' <summary>
    ''' Builds a comma-joined record in this order: index, number, centre X, centre Y, type, locked
    ''' flag, elevation, elevation units. DecomposeJctInfoString reads back only the first five
    ''' fields. In EXE mode, On Error Resume Next lets a failing field be skipped, and the rest of
    ''' the string is still built.
    ''' </summary>
    Function ComposeJctInfoString(ByRef jct As Integer) As String
        If GlobalMod.EXE_Mode Then On Error Resume Next

        Dim Info As String
        Info = ToSTR(jct)

        With JctObj(jct)
            Info = Info + "," + ToSTR(.Number)

            Info = Info + "," + ToSTR(.CenterX)
            Info = Info + "," + ToSTR(.CenterY)
            Info = Info + "," + ToSTR(.JctType)
            Info = Info + "," + ToSTR(.Locked)

            Info = Info + "," + ToSTR(.Elevation)
            Info = Info + "," + .ElevationUnits
        End With

        Return Info

    End Function

    ''' <summary>
    ''' Builds the record as index, number, vertex count, then one X,Y pair per vertex. For example,
    ''' pipe 3 with number 7 and vertices (0,0) and (10,5) gives " 3,7,2,0,0,10,5". Str puts a
    ''' leading space before a non-negative index, which the other fields, formatted by ToSTR, do
    ''' not get. DecomposePipeInfoString reads this same layout.
    ''' </summary>
    Function ComposePipeInfoString(ByRef Pipe As Integer) As String
        If GlobalMod.EXE_Mode Then On Error Resume Next

        Dim Info As String
        Info = Str(Pipe)
        Dim i As Integer

        With PipeObj(Pipe)
            Info = Info + "," + ToSTR(.Number)

            Info = Info + "," + ToSTR(.NumVerticies)

            For i = 1 To .NumVerticies

                Info = Info + "," + ToSTR(.Xwksp(i))
                Info = Info + "," + ToSTR(.Ywksp(i))

            Next
        End With

        Return Info

    End Function


    ' called by cutpaste and DupData
    ' This only handles case where new pipe has 2 jcts.  
    Private Sub ConnectObjAfterDup(ByRef OldJunctionNumber() As Integer, ByVal OldNumJcts As Integer, ByRef OldPipeNumber() As Integer, ByVal OldNumPipes As Integer)

        ' Junctions above OldNumJcts and pipes above OldNumPipes are the new copies.
        ' OldJunctionNumber and OldPipeNumber, indexed by the new object's index, hold the tag of
        ' the source object each copy came from. Each new junction is rewired to the copies of its
        ' source's pipes, and each new pipe then reconnects to its junctions.
        Dim CurrentJct As Integer
        Dim jct2 As Integer
        Dim Pipe2 As Integer
        Dim CurrentPipe As Integer
        Dim side As Integer
        Dim Connex(3) As Integer
        Dim jctIndex As Integer
        Dim reorderPipes As Boolean
        Dim conn As Integer

        If GlobalMod.EXE_Mode Then On Error Resume Next

        ' Both tag maps are reset before the JctIndexFromTag lookups below, because objects have
        ' just been appended.
        JctTagRegister.ResetTagIndexMap()
        PipeTagRegister.ResetTagIndexMap()
        For CurrentJct = (OldNumJcts + 1) To MaxJctIndex
            If JctObj(CurrentJct).JctType = JctTypeEnum.eJTconduction Then
                For side = 1 To 3        ' for each side of the jct


                    ' The side's pipe is taken from the source junction when its tag still
                    ' resolves. Otherwise the copy's own, already copied, pipe number is used.
                    jct2 = JctIndexFromTag(OldJunctionNumber(CurrentJct))  ' original jct index for current tag
                    If jct2 > 0 Then
                        Connex(side) = JctObj(jct2).PipeNumber(side)

                    Else

                        Connex(side) = JctObj(CurrentJct).PipeNumber(side)


                    End If


                    ' Maps a source pipe number to the copy made from it, keeping the sign. For
                    ' example, a side value of -12, matched by a new pipe whose source tag is 12
                    ' and whose Number is 40, becomes -40. A side with no copied pipe keeps its
                    ' source value.
                    For Pipe2 = (OldNumPipes + 1) To MaxPipeIndex
                        If Abs(Connex(side)) = Abs(OldPipeNumber(Pipe2)) Then
                            Connex(side) = PipeObj(Pipe2).Number * Sign(Connex(side))
                            Exit For
                        End If
                    Next Pipe2

                Next side

                With JctObj(CurrentJct)
                    conn = .SetConnectedPipes(True)
                    ' The pipes are linked first, and then reordered to follow the side order held
                    ' in Connex.
                    reorderPipes = .ReorderPipes(3, Connex)

                End With

            Else
                'Added.  If the jct type has pipe values then
                ' check if the aft tag exists
                ' if it does, then make sure the values are 
                ' assigned to the correct pipe. (handles pipes after reordering.)
                ' if not, then make sure the values are nulled.
                If JctObj(CurrentJct).SpecificJunctionType.JctHasPipeValues Then
                    jctIndex = JctIndexFromTag(OldJunctionNumber(CurrentJct))
                    ' With no source junction, slot 0 of JctObj is rebuilt as a copy of this
                    ' junction before index 0 is passed to ResetJctTypePipeValues.
                    If jctIndex = 0 Then
                        'this would go somewhere else if one was implemented.
                        Call DestroyJctObject(0, False, 0, True)
                        Call CreateJctObject("", 0, JctObj(CurrentJct).JctType, False, 0)
                        Call JctObj(0).CopyMeFrom(JctObj(CurrentJct), 1)
                    End If
                    JctObj(CurrentJct).ResetJctTypePipeValues(jctIndex, OldNumPipes, OldPipeNumber)
                Else
                    conn = JctObj(CurrentJct).SetConnectedPipes(True)
                End If
            End If
        Next CurrentJct

        ' Runs only after every new junction has been wired, so each new pipe links to junctions
        ' that already hold their final connections.
        For CurrentPipe = (OldNumPipes + 1) To MaxPipeIndex
            conn = PipeObj(CurrentPipe).SetConnectedJcts(True)
        Next CurrentPipe

    End Sub

    ''' <summary>
    ''' Peels fields off the front of OneLine: it reads the text before the first comma with Val,
    ''' then drops everything up to and including that comma. OneLine is ByRef, so the caller's
    ''' string is consumed. Example: "4,12,100,50,3,0,10,ft" gives jct 4, caption 12, left 100 and
    ''' top 50. The line is left as "3,0,10,ft", and Val stops at the comma, so the type is 3. The
    ''' locked flag, elevation and units are ignored.
    ''' </summary>
    Private Sub DecomposeJctInfoString(ByRef OneLine As String, ByRef jct As Integer, ByRef JctNumber_Caption As Integer, ByRef IMG_Junction_Left As Single, ByRef IMG_Junction_Top As Single, ByRef ReadJctType As Integer)

        If GlobalMod.EXE_Mode Then On Error Resume Next

        jct = Val(Left(OneLine, InStr(OneLine, ",", CompareMethod.Text) - 1))
        OneLine = Right(OneLine, Len(OneLine) - InStr(OneLine, ",", CompareMethod.Text))

        JctNumber_Caption = Val(Left(OneLine, InStr(OneLine, ",", CompareMethod.Text) - 1))
        OneLine = Right(OneLine, Len(OneLine) - InStr(OneLine, ",", CompareMethod.Text))

        IMG_Junction_Left = Val(Left(OneLine, InStr(OneLine, ",", CompareMethod.Text) - 1))
        OneLine = Right(OneLine, Len(OneLine) - InStr(OneLine, ",", CompareMethod.Text))

        IMG_Junction_Top = Val(Left(OneLine, InStr(OneLine, ",", CompareMethod.Text) - 1))
        OneLine = Right(OneLine, Len(OneLine) - InStr(OneLine, ",", CompareMethod.Text))

        ReadJctType = Val(OneLine)


    End Sub

    ''' <summary>
    ''' Reads the layout written by ComposePipeInfoString. The same startpos is passed to every
    ''' reader in turn as the scan position along OneLine, which itself is not shortened.
    ''' </summary>
    Private Sub DecomposePipeInfoString(ByRef OneLine As String, ByRef Pipe As Integer, ByRef PipeNumber_Caption As Integer, ByRef NumVert As Integer, ByRef XVert() As Single, ByRef YVert() As Single)

        If GlobalMod.EXE_Mode Then On Error Resume Next

        Dim startpos As Integer
        Dim i As Integer
        startpos = 1

        Call GetIntegerData(OneLine, startpos, sepTypeEnum.aftSepComma, Pipe)
        Call GetIntegerData(OneLine, startpos, sepTypeEnum.aftSepComma, PipeNumber_Caption)
        Call GetIntegerData(OneLine, startpos, sepTypeEnum.aftSepComma, NumVert)

        ' The arrays are resized to NumVert. Index 0 is left unused and vertices fill 1..NumVert.
        ReDim XVert(NumVert)
        ReDim YVert(NumVert)
        For i = 1 To NumVert
            Call GetSingleData(OneLine, startpos, sepTypeEnum.aftSepComma, XVert(i))
            Call GetSingleData(OneLine, startpos, sepTypeEnum.aftSepComma, YVert(i))
        Next
    End Sub

    ''' <summary>
    ''' Converts the tag to an index and hands off to the pipe or junction overload. An index of 0
    ''' or one beyond the current maximum shows nothing, and so does any other object type.
    ''' </summary>
    Sub globalToolTipShow(ByVal objectType As COMPDATA.objtypesEnum, ByVal ObjTag As Integer, ByVal ctl As Control, Optional ByVal ShowDataType As GlobalMod.PopUpConstants = GlobalMod.PopUpConstants.popupSelectData, Optional ByVal ShowOutput As Boolean = False)
        Dim jct As Integer
        Dim Pipe As Integer

        Select Case objectType
            Case COMPDATA.objtypesEnum.objtypeJct

                jct = JctIndexFromTag(ObjTag)
                If jct > 0 And jct <= GlobalMod.MaxJctIndex Then

                    Call globalToolTipShow(GlobalMod.JctObj(jct), ctl, ShowDataType, ShowOutput)
                End If
            Case COMPDATA.objtypesEnum.objtypePipe
                Pipe = PipeIndexFromTag(ObjTag)
                If Pipe > 0 And Pipe <= GlobalMod.MaxPipeIndex Then
                    Call globalToolTipShow(PipeObj(Pipe), ctl, ShowDataType, ShowOutput)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Shows an ivory HTML tooltip at the cursor. Its data table comes from FillPopupPipeData,
    ''' always with popupSelectData. When ShowOutput is set, an output table from
    ''' FillPipeOutputPopup sits beside it.
    ''' </summary>
    Sub globalToolTipShow(ByVal pipe As CPipe, ByVal ctl As Control, ByVal TypeFlag As GlobalMod.PopUpConstants, ByVal ShowOutput As Boolean)

        globalToolTip.BackColor = Color.Ivory

        Dim toolTip As List(Of String())
        Dim OutputTable As String = ToHTMLTable(FillPopupPipeData(pipe, PopUpConstants.popupSelectData, True), "1", "      style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")
        Dim OutputSection As String
        Dim OutputHead As String
        If ShowOutput Then
            OutputSection = ToHTMLTable(FillPipeOutputPopup(pipe, 2), "1", " style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; top; border: 1px solid #DBDBDB"" ")
        Else
            OutputSection = ""

        End If


        ' The header drops the parentheses around the name. For example, "P5 (Main)" becomes "P5 -
        ' Main" after ToUpperAFT. Outside EXE mode, the internal pipe index is appended after the
        ' bold text.
        OutputHead = "<b>" + ToUpperAFT(pipe.NumberAndName(True, 3, False)).Replace("(", "- ").Replace(")", "")
        If EXE_Mode Then
            OutputHead = OutputHead & "</b>"
        Else
            OutputHead = OutputHead & "</b> (" & pipe.PipeIndex & ")"
        End If
        toolTip = New List(Of String())
        ' The layout is two rows, headers and then bodies. It has one column without output and
        ' two columns with an OUTPUT heading.
        If OutputSection.Trim = "" Then

            toolTip.Add(New String() {OutputHead})
            toolTip.Add(New String() {OutputTable})

        Else
            toolTip.Add(New String() {OutputHead, "<b>OUTPUT</b>"})

            toolTip.Add(New String() {OutputTable, OutputSection})

        End If


        ' Positioned at the cursor, converted to the control's client coordinates, with a duration
        ' argument of 20000.
        globalToolTip.Show(ToHTMLTable(toolTip, "", "Cellpadding=""2""", "style=""vertical-align: top;"""), ctl, ctl.PointToClient(Cursor.Position), 20000)

    End Sub

    ''' <summary>
    ''' Shows an azure tooltip built like the pipe version. When ShowOutput is set, the
    ''' property-definition rows are appended to the junction's data rows, and the output table
    ''' comes from FillJctOutputPopup.
    ''' </summary>
    Sub globalToolTipShow(ByVal jct As CJctCommon, ByVal ctl As Control, ByVal ShowDataType As GlobalMod.PopUpConstants, ByVal ShowOutput As Boolean)

        globalToolTip.BackColor = Color.Azure
        Dim toolTip As List(Of String())
        Dim jctdata As List(Of String())
        Dim propdata As List(Of String())
        jctdata = (FillPopupJctData(jct, PopUpConstants.popupSelectData, True))
        If ShowOutput Then
            propdata = FillJctPropertyDefPopup(jct, True)
        Else
            propdata = New List(Of String())
        End If
        Dim OutputSelection As String
        Dim OutputHead As String

        If ShowOutput Then
            OutputSelection = ToHTMLTable(FillJctOutputPopup(jct), "1", " width=""100%"" style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")
        Else
            OutputSelection = ""

        End If
        For Each s In propdata
            jctdata.Add(s)
        Next


        OutputHead = "<b>" + ToUpperAFT(jct.NumberAndName(True, 1, False)).Replace("(", "- ").Replace(")", "")
        If EXE_Mode Then
            OutputHead = OutputHead & "</b>"
        Else
            OutputHead = OutputHead & "</b> (" & jct.JctIndex & ") "
        End If


        toolTip = New List(Of String())
        If OutputSelection.Trim = "" Then
            toolTip.Add(New String() {OutputHead})
            toolTip.Add(New String() {ToHTMLTable(jctdata, "1", " width=""100%""     style="" border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")})

        Else
            toolTip.Add(New String() {OutputHead, "<b>OUTPUT</b>"})
            toolTip.Add(New String() {ToHTMLTable(jctdata, "1", " width=""100%""     style="" border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" "), OutputSelection})


        End If

        globalToolTip.Show(ToHTMLTable(toolTip, "", "Cellpadding=""2""", "style=""width:100%; vertical-align: top;"""), ctl, ctl.PointToClient(Cursor.Position), 20000)

    End Sub

    ''' <summary>
    ''' Creates one column per name, then copies each row array into a new row by position. Every
    ''' row must have no more entries than there are columns, and shorter rows leave the remaining
    ''' cells empty.
    ''' </summary>
    Function listToTable(ByVal lst As List(Of String()), ColumnNames() As String) As DataTable
        Dim tbl As DataTable = New DataTable()

        For Each s In ColumnNames

            Dim column As DataColumn = New DataColumn(s)

            tbl.Columns.Add(column)
        Next

        For Each s In lst
            Dim newrow As DataRow = tbl.NewRow()

            For i = 0 To s.Length - 1
                newrow(i) = s(i)
            Next
            tbl.Rows.Add(newrow)

        Next
        listToTable = tbl

    End Function

    ''' <summary>
    ''' Table 0 holds the pipe's property rows. Table 1 holds the output rows when ShowOutput is
    ''' set, and an empty table otherwise. The columns are named "Proprty" and "Value" as spelled,
    ''' which differs from the junction overload.
    ''' </summary>
    Function ObjectData(ByVal pipe As CPipe, ByVal TypeFlag As GlobalMod.PopUpConstants, ByVal ShowOutput As Boolean) As DataSet
        Dim ds As New DataSet

        Dim propdata As List(Of String()) = FillPopupPipeData(pipe, PopUpConstants.popupSelectData, False)
        Dim dt As DataTable = listToTable(propdata, New String() {"Proprty", "Value"})
        Dim outputdata As List(Of String())
        Dim outputDT As DataTable
        If ShowOutput Then
            outputdata = FillPipeOutputPopup(pipe, 2)
            outputDT = listToTable(outputdata, New String() {"Proprty", "Value"})
        Else
            outputDT = New DataTable
        End If
        ds.Tables.Add(dt)
        ds.Tables.Add(outputDT)
        Return ds

    End Function

    ''' <summary>
    ''' Here ShowOutput only appends the property-definition rows to table 0. Table 1 is always
    ''' filled from FillJctOutputPopup, with columns "Property" and "Value".
    ''' </summary>
    Function ObjectData(ByVal jct As CJctCommon, ByVal ShowDataType As GlobalMod.PopUpConstants, ByVal ShowOutput As Boolean) As DataSet
        Dim ds As New DataSet


        Dim propdata As List(Of String()) = FillPopupJctData(jct, PopUpConstants.popupSelectData, False)
        Dim outputData As List(Of String())
        If ShowOutput Then
            outputData = FillJctPropertyDefPopup(jct, False)
            For Each s In outputData
                propdata.Add(s)
            Next
        End If

        Dim dt As DataTable = listToTable(propdata, New String() {"Property", "Value"})

        Dim outputDT As DataTable = listToTable(FillJctOutputPopup(jct), New String() {"Property", "Value"})

        ds.Tables.Add(dt)
        ds.Tables.Add(outputDT)
        Return ds

    End Function

End Module
