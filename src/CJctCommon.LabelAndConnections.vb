' Maintains a junction's label, icon size and list of connected pipes on the diagram. The label
' text is built from the junction number, the name split over two lines, and status symbols, then
' placed, coloured and aligned on the diagram node. Pipe connections are kept as 1-based slots of
' signed pipe tags: a positive tag means the pipe's end point lies on the junction, and a negative
' tag means its start point does. SetConnectedPipes rebuilds these slots from geometry through
' RemovePipe and AddPipe, then attaches each pipe's link to the junction port. Property definition
' lines are numbered as one sequence across this junction's own list and then its internal type's
' list.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class CJctCommon

    ''' <summary>
    ''' Walks property definition lines through a shared cursor in PrevLineNumber. A negative value
    ''' asks for a count, and any other value asks for the next matching line after that position.
    ''' The local entries take positions 1 to mvarNumPropDefs, and the internal type's entries
    ''' continue after them, so the caller sees a single numbering. An entry matches when its status
    ''' equals ReturnStatus, or when ReturnStatus is Any.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        Dim SearchLoop As Integer
        Dim AdjustLineNumber As Integer
        Dim PropDefLine As Integer
        If EXE_Mode Then On Error Resume Next
        ' A cursor of 0 also starts the search at entry 1, so both 0 and a negative value begin at
        ' the top of the local list.
        If PrevLineNumber < 0 Then
            PropDefLine = 1
        Else
            PropDefLine = PrevLineNumber + 1
        End If
        AdjustLineNumber = 0
        For SearchLoop = PropDefLine To mvarNumPropDefs
            If mvarPropDefStatus(SearchLoop) = ReturnStatus Or ReturnStatus = PropertyStatus.Any Then
                ' In count mode nothing is returned for each match; the matches are only tallied
                ' in AdjustLineNumber.
                If PrevLineNumber < 0 Then
                    AdjustLineNumber = AdjustLineNumber + 1
                Else
                    ' DefinitionOnly returns the bare definition text. Otherwise the text gets a "
                    ' = Undefined" or " = Defined" suffix, taken from the entry's status.
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(SearchLoop)
                    Else
                        If mvarPropDefStatus(SearchLoop) = PropertyStatus.Undefined Then
                            DefinedString = mvarPropDefString(SearchLoop) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(SearchLoop) & " = Defined"
                        End If
                    End If
                    ' Saving the local index here lets the next call resume right after this
                    ' entry.
                    PrevLineNumber = SearchLoop
                    Exit Sub
                End If
            End If
        Next SearchLoop
        ' Count mode lets the internal type handle the still-negative cursor, then adds the local
        ' tally to whatever value it leaves behind. DefinedString is cleared because no line is
        ' returned.
        If PrevLineNumber < 0 Then
            mvarInternalType.GetPropertyDefinedString(PrevLineNumber, ReturnStatus, _
                    DefinitionOnly, DefinedString)
            PrevLineNumber = AdjustLineNumber + PrevLineNumber
            DefinedString = ""
        Else
            ' Converts the cursor to the internal type's own numbering. For example, with 3 local
            ' entries and a cursor of 3, the local loop runs from 4 to 3 and finds nothing, so the
            ' cursor becomes 0 and the internal search starts at its first entry. If the internal
            ' type returns 2, the caller receives 5.
            PrevLineNumber = PrevLineNumber - mvarNumPropDefs
            If PrevLineNumber < 0 Then
                PrevLineNumber = 0
            End If
            mvarInternalType.GetPropertyDefinedString(PrevLineNumber, ReturnStatus, _
                    DefinitionOnly, DefinedString)
            ' A result of 0 from the internal type is passed back unchanged instead of being
            ' shifted into the local range.
            If PrevLineNumber > 0 Then
                PrevLineNumber = PrevLineNumber + mvarNumPropDefs
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the label text, the special-condition symbol text, the position, the colour, the
    ''' font and the alignment from the current preferences. Call it after anything that affects the
    ''' label changes, such as the junction number.
    ''' </summary>
    Public Sub UpdateJctLabel(Optional ByRef UpdateLocation As Boolean = True)
        Dim FullLabelText As String
        Dim SCSymbolText As String
        FullLabelText = ""
        SCSymbolText = ""

        ' The bracketed JctIndex suffix is added only outside EXE_Mode, and only while the
        ' developer menu item is checked.
        If EXE_Mode = False Then
            If FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked Then
                SCSymbolText = " (" & JctIndex.ToString & ")"
            End If
        End If
        ' Refreshes FirstNameLine and SecondNameLine from the current name, because the name-based
        ' cases below read them.
        SplitJctName()

        Select Case ShowNameNum
            Case ShowNameNumbers.ShowNumber
                ' The ShowNumber setting leaves the text empty, which also clears the symbol text
                ' further down.
                FullLabelText = ""
            Case ShowNameNumbers.ShowName
                FullLabelText = JctLabelText() & SCSymbolText
                If FullLabelText.Trim = "" Then Stop
            Case ShowNameNumbers.ShowFirstNameLine
                FullLabelText = FirstNameLine
                If SecondNameLine.Trim = "" Then
                Else
                    FullLabelText = FullLabelText & vbCrLf & SecondNameLine
                End If
            Case ShowNameNumbers.ShowNameAndUserName
                FullLabelText = JctLabelText() & SCSymbolText
                FullLabelText = FullLabelText & vbCrLf & FirstNameLine
                If SecondNameLine.Trim = "" Then
                Else
                    FullLabelText = FullLabelText & vbCrLf & SecondNameLine
                End If
            Case Else
                FullLabelText = JctLabelText() & SCSymbolText
        End Select
        LabelText = FullLabelText

        ' Symbols are built right to left. The closed symbol is set first, then the GSC variable,
        ' GSC goal and transient symbols are each prepended, so the final order is transient,
        ' goal, variable, closed.
        GoJunction.AFTLabel.SCLabelColor = WorkspacePref.ClosedJctColor
        If WorkspacePref.UseClosedSymbols = True Then
            If mvarSpecialCondition > 0 Then 'if there is a special condation then display it
                GoJunction.AFTLabel.SCLabelText = Trim(WorkspacePref.ClosedJctSymbol)
            Else
                GoJunction.AFTLabel.SCLabelText = ""
            End If
        Else
            GoJunction.AFTLabel.SCLabelText = ""
        End If
        ' A preference holding a single space turns that symbol off.
        If WorkspacePref.GSCVariable = " " Then
        Else
            If IsGSCVariable = True And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                GoJunction.AFTLabel.SCLabelText = Trim(WorkspacePref.GSCVariable) & GoJunction.AFTLabel.SCLabelText
            End If
        End If
        If WorkspacePref.GSCGoal = " " Then
        Else
            If IsGSCGoal = True And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                GoJunction.AFTLabel.SCLabelText = Trim(WorkspacePref.GSCGoal) & GoJunction.AFTLabel.SCLabelText
            End If
        End If
        ' Transient symbols appear only for the two transient analysis types, and only when
        ' transient data exists. The special-condition symbol is used when
        ' TransientSpecialCondition is 1, and the transient-exists symbol otherwise.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) And TransientDataExists() Then
            If TransientSpecialCondition = 1 Then
                GoJunction.AFTLabel.SCLabelText = Trim(WorkspacePref.TransientSpecialConditionSymbol) & GoJunction.AFTLabel.SCLabelText
            Else
                GoJunction.AFTLabel.SCLabelText = Trim(WorkspacePref.TransientExistsSymbol) & GoJunction.AFTLabel.SCLabelText
            End If
        End If
        ' When there is no label text, there is no symbol text either.
        If FullLabelText.Trim = "" Then GoJunction.AFTLabel.SCLabelText = ""

        ' LabelX and LabelY are offsets from the icon's top-left corner, so the label moves with
        ' the icon.
        GoJunction.AFTLabel.Left = LabelX + GoJunction.Image.Left
        GoJunction.AFTLabel.Top = LabelY + GoJunction.Image.Top

        ' The undefined colour is used only while the object-status view button is pressed.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True And Defined = False Then
            GoJunction.AFTLabel.TextColor = WorkspacePref.UndefinedColor
        Else
            GoJunction.AFTLabel.TextColor = WorkspacePref.JctLabelColor
        End If

        ' A font set for this junction overrides the workspace default.
        If WSLabelFont Is Nothing Then
            GoJunction.AFTLabel.Font = WorkspacePref.Font
        Else
            GoJunction.AFTLabel.Font = WSLabelFont
        End If
        ' The default-location setting realigns the label from the workspace preference,
        ' overriding the offset position set above. Otherwise the label keeps the LabelX/LabelY
        ' placement.
        If WSLabelDefaultLocation = True Then
            Select Case WorkspacePref.JctLabelLoc
                Case labelLocationEnum.labelAbove
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
                Case labelLocationEnum.labelAboveRight
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopRight)
                Case labelLocationEnum.labelRight
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.Right)
                Case labelLocationEnum.labelBelowRight
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomRight)
                Case labelLocationEnum.labelBelow
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomCenter)
                Case labelLocationEnum.labelBelowLeft
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.BottomLeft)
                Case labelLocationEnum.labelLeft
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.Left)
                Case labelLocationEnum.labelAboveLeft
                    GoJunction.AFTAlignLabel(AFTDiagramAlign.TopLeft)
            End Select
        Else
        End If
    End Sub

    ''' <summary>
    ''' Resizes the junction icon to a percentage of a 32-unit base while keeping its centre fixed.
    ''' Any exception is shown in a message box instead of being passed to the caller.
    ''' </summary>
    Public Sub UpdateJctImageSize()
        Dim offset As Single
        Dim newleft As Single
        Dim newtop As Single
        Dim newsize As Single
        Dim CurrentCenter As System.Drawing.PointF

        Try
            ' The centre is captured before resizing and restored afterwards, because changing the
            ' width and height alone would move the icon's centre.
            CurrentCenter = GoJunction.Image.Center
            ' An mvarImageSize of -1 means the workspace JunctionIconSize applies. For example, a
            ' size of 150 gives 150 / 100 * 32 = 48 units.
            If mvarImageSize = -1 Then
                offset = ((WorkspacePref.JunctionIconSize / 100 * 32) - GoJunction.Image.Width) / 2
                newsize = WorkspacePref.JunctionIconSize / 100 * 32
            Else
                offset = ((mvarImageSize / 100 * 32) - GoJunction.Image.Width) / 2
                newsize = mvarImageSize / 100 * 32
            End If
            newleft = GoJunction.Left - offset
            newtop = GoJunction.Top - offset
            GoJunction.Image.Width = newsize
            GoJunction.Image.Height = newsize
            GoJunction.Image.Center = CurrentCenter

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Splits the trimmed name into two display lines at the space closest to the middle. A name
    ''' shorter than 11 characters, or one with no space near the middle, stays entirely on the
    ''' first line.
    ''' </summary>
    Private Sub SplitJctName()
        Dim namestr As String
        Dim namelen As Integer
        Dim Middle As Integer
        Dim i As Integer
        namestr = VB.Trim(mvarName)
        namelen = VB.Len(namestr)
        If namelen < 11 Then
            FirstNameLine = namestr
            SecondNameLine = ""
        Else
            FirstNameLine = namestr
            SecondNameLine = ""
            ' Positions are 1-based, and the search checks the left side before the right at each
            ' distance. For "Main Header Pipe" (length 16, Middle 8), no space is found at
            ' distances 0 to 2. At distance 3, position 5 is a space, which gives "Main" and
            ' "Header Pipe".
            Middle = namelen \ 2
            For i = 0 To Middle - 2
                If VB.Mid(namestr, Middle - i, 1) = " " Then
                    ' The space itself is dropped: the first line stops just before it, and the
                    ' second line starts just after it.
                    FirstNameLine = VB.Left(namestr, Middle - i - 1)
                    SecondNameLine = VB.Right(namestr, namelen - (Middle - i))
                    Exit For
                ElseIf VB.Mid(namestr, Middle + i, 1) = " " Then
                    FirstNameLine = VB.Left(namestr, Middle + i - 1)
                    SecondNameLine = VB.Right(namestr, namelen - (Middle + i))
                    Exit For
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Returns "J" followed by the junction number. A PSIM junction also gets the inflow or outflow
    ''' symbol, chosen by the sign of its boundary flow, but only when flow symbols are enabled.
    ''' Every other case shown returns the plain form.
    ''' </summary>
    Public Function JctLabelText() As String
        Dim JctLabel As String
        If WorkspacePref.UseFlowSymbols = UseFlowTypeEnum.DoNotUseFlowSymbols Then
            JctLabel = "J" & ToSTR(mvarNumber)
        Else
            If JctType = JunctionTypeEnum.PSIMJunction Then
                If mvarInternalType.BoundaryFlow = 0 Then
                    JctLabel = "J" & ToSTR(mvarNumber)
                ElseIf mvarInternalType.BoundaryFlow > 0 Then
                    JctLabel = "J" & ToSTR(mvarNumber) & " " & WorkspacePref.InflowSymbol
                ElseIf mvarInternalType.BoundaryFlow < 0 Then
                    JctLabel = "J" & ToSTR(mvarNumber) & " " & WorkspacePref.OutflowSymbol
                End If
            ElseIf JctType = JunctionTypeEnum.HXSJunction Then
                If mvarInternalType.Flow = 0 Then
                    JctLabel = "J" & ToSTR(mvarNumber)
                ElseIf mvarInternalType.Position = 0 Then
                    JctLabel = "J" & ToSTR(mvarNumber)
                Else
                    JctLabel = "J" & ToSTR(mvarNumber)
                End If
            Else
                JctLabel = "J" & ToSTR(mvarNumber)
            End If
        End If
        JctLabelText = JctLabel
    End Function

    ''' <summary>
    ''' Returns the 1-based slot that holds PipeTag, or 0 if the pipe is not connected. Signs are
    ''' ignored on both sides, so the match works whichever end of the pipe touches the junction.
    ''' </summary>
    Public Function PipeConnectedAt(ByRef PipeTag As Integer) As Integer
        Dim PipeLoop As Integer
        Dim ReturnValue As Integer

        ReturnValue = 0
        ' Valve junctions always scan all 3 fixed slots. RemovePipe empties a valve slot without
        ' shifting the others, so a connected pipe can sit beyond mvarNumberOfPipes.
        If JctType = JunctionTypeEnum.PSCADValve1 Or JctType = JunctionTypeEnum.PSCADValve2 Then
            For PipeLoop = 1 To 3
                If System.Math.Abs(mvarPipeNumber(PipeLoop)) = System.Math.Abs(PipeTag) Then
                    ReturnValue = PipeLoop
                    Exit For
                End If
            Next PipeLoop
        Else
            For PipeLoop = 1 To mvarNumberOfPipes
                If System.Math.Abs(mvarPipeNumber(PipeLoop)) = System.Math.Abs(PipeTag) Then
                    ReturnValue = PipeLoop
                    Exit For
                End If
            Next PipeLoop
        End If

        PipeConnectedAt = ReturnValue
    End Function

    ''' <summary>
    ''' Same lookup, but over the stored pipe indexes. Only the stored value is made absolute, so
    ''' PipeIndex is expected to be non-negative.
    ''' </summary>
    Public Function GetPipeConnectIndexFromPipeIndex(ByRef PipeIndex As Integer) As Integer
        Dim ReturnValue As Integer
        Dim PipeLoop As Integer
        ReturnValue = 0
        For PipeLoop = 1 To mvarNumberOfPipes
            If System.Math.Abs(mvarPipeIndex(PipeLoop)) = PipeIndex Then
                ReturnValue = PipeLoop
                Exit For
            End If
        Next PipeLoop
        GetPipeConnectIndexFromPipeIndex = ReturnValue
    End Function

    ''' <summary>
    ''' Disconnects a pipe and tells the pipe to clear that end's junction tag. The return value is
    ''' the Boolean "all defined" flag converted to an integer: -1 for True, 0 for False. An
    ''' unconnected tag returns 0 and changes nothing.
    ''' </summary>
    Public Function RemovePipe(ByRef PipeTag As Integer) As Integer
        Dim PipeLoop As Integer
        Dim thispipeindex As Integer
        Dim AllDefined As Boolean
        Dim CountPipesWithGroupClosures As Integer
        Dim ReturnFlag As Boolean
        Dim EndOften As Boolean
        Dim ReturnJctValue As Integer
        Dim ReturnValue As Integer
        Dim PipeIndex As Integer
        Dim CheckSlot As Integer
        If EXE_Mode Then On Error Resume Next
        ReturnValue = 0
        AllDefined = False
        PipeIndex = PipeConnectedAt(PipeTag)
        If PipeIndex = 0 Then RemovePipe = ReturnValue : Exit Function
        EndOften = False
        CountPipesWithGroupClosures = 0
        ' Valve slots keep their fixed positions, so only the matching slot is zeroed and nothing
        ' shifts.
        If JctType = JunctionTypeEnum.PSCADValve1 Or JctType = JunctionTypeEnum.PSCADValve2 Then
            For PipeLoop = 1 To 3
                If System.Math.Abs(mvarPipeNumber(PipeLoop)) = System.Math.Abs(PipeTag) Then
                    thispipeindex = PipeIndexFromTag(System.Math.Abs(mvarPipeNumber(PipeLoop)))
                    If (Not PipeObj(thispipeindex) Is Nothing) Then
                        ' The sign of the stored tag tells the pipe which of its ends to clear.
                        ReturnFlag = PipeObj(thispipeindex).UpdateJctTag(System.Math.Sign(mvarPipeNumber(PipeLoop)), 0, 0, False)
                        AllDefined = AllDefined Or ReturnFlag
                    End If
                    mvarPipeNumber(PipeLoop) = 0
                    EndOften = True
                    If EndOften Then mvarNumberOfPipes = mvarNumberOfPipes - 1
                    If mvarNumberOfPipes < 0 Then mvarNumberOfPipes = 0
                    Exit For
                End If
            Next PipeLoop
        Else
            ' The upper bound is read once before the loop, so every original slot is visited even
            ' though the count is reduced afterwards.
            For PipeLoop = 1 To mvarNumberOfPipes
                CheckSlot = PipeLoop
                If System.Math.Abs(mvarPipeNumber(PipeLoop)) = System.Math.Abs(PipeTag) And EndOften = False Then
                    thispipeindex = PipeIndexFromTag(System.Math.Abs(mvarPipeNumber(PipeLoop)))
                    If thispipeindex > 0 Then
                        If (Not PipeObj(thispipeindex) Is Nothing) Then
                            ReturnFlag = PipeObj(thispipeindex).UpdateJctTag(System.Math.Sign(mvarPipeNumber(PipeLoop)), 0, 0, False)
                            AllDefined = AllDefined Or ReturnFlag
                        End If
                    End If
                    ' After the match, each later slot moves down by one, so the connected pipes
                    ' stay packed from slot 1. The internal type's per-pipe values are shifted the
                    ' same way, so they stay aligned with the slots.
                    mvarPipeNumber(PipeLoop) = 0
                    mvarPipeIndex(PipeLoop) = 0
                    If mvarInternalType.JctHasPipeValues Then
                        mvarInternalType.ShiftPipeValues(0, PipeLoop)
                    End If
                    EndOften = True
                ElseIf EndOften = True Then
                    ' CheckSlot follows the slot a pipe has just moved into, so the closure check
                    ' below reads the pipe that actually moved.
                    CheckSlot = PipeLoop - 1
                    mvarPipeNumber(PipeLoop - 1) = mvarPipeNumber(PipeLoop)
                    mvarPipeNumber(PipeLoop) = 0
                    mvarPipeIndex(PipeLoop - 1) = mvarPipeIndex(PipeLoop)
                    mvarPipeIndex(PipeLoop) = 0
                    If mvarInternalType.JctHasPipeValues Then
                        mvarInternalType.ShiftPipeValues(PipeLoop, PipeLoop - 1)
                    End If
                End If
                ' For PSIM junctions, this counts the remaining pipes that have a group closure (a
                ' non-empty PipeClosedBy), skipping empty slots and the removed tag.
                If JctType = JunctionTypeEnum.PSIMJunction Then
                    If System.Math.Abs(mvarPipeNumber(CheckSlot)) = System.Math.Abs(PipeTag) Or mvarPipeNumber(CheckSlot) = 0 Then
                    Else
                        If EndOften Then
                            thispipeindex = mvarPipeIndex(PipeLoop - 1)
                        Else
                            thispipeindex = mvarPipeIndex(PipeLoop)
                        End If
                        If thispipeindex > 0 Then
                            If (Not PipeObj(thispipeindex) Is Nothing) Then
                                If Len(PipeObj(thispipeindex).PipeClosedBy) > 0 Then
                                    CountPipesWithGroupClosures = CountPipesWithGroupClosures + 1
                                End If
                            End If
                        End If
                    End If
                End If
            Next PipeLoop
            If EndOften Then mvarNumberOfPipes = mvarNumberOfPipes - 1
            If mvarNumberOfPipes < 0 Then mvarNumberOfPipes = 0
            ' If every remaining pipe but one is closed by a group, the junction is reported as
            ' defined. For example, when 3 pipes drop to 2 and 1 of them is closed, 1 = 2 - 1
            ' holds.
            If CountPipesWithGroupClosures = mvarNumberOfPipes - 1 And CountPipesWithGroupClosures > 0 Then
                AllDefined = True
            End If
        End If
        ' Re-evaluates the junction's defined state after the slot change; the return value is not
        ' used here.
        ReturnJctValue = IsJctDefined(False, False)
        If Len(JctClosedBy) > 0 Then AllDefined = True
        ReturnValue = AllDefined
        RemovePipe = ReturnValue
    End Function

    ''' <summary>
    ''' Renumbers the junction. The tag register, the current scenario and its child scenarios are
    ''' updated before mvarNumber changes. The label refresh comes last because JctLabelText reads
    ''' mvarNumber.
    ''' </summary>
    Public Sub UpdateTagOnly(ByVal vdata As Integer)
        If EXE_Mode Then On Error Resume Next
        JctTagRegister.ChangeTag(0, vdata, ScenarioMgr.CurrentPathName, JctIndex, JctType)
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(1, 0, vdata, mvarName, JctType)
        ScenarioMgr.ChangeChildrenTags(1, ScenarioMgr.CurrentPathName, 0, vdata, mvarName, JctType)
        GraphicsChange = True
        mvarNumber = vdata
        UpdateJctLabel()
    End Sub

    ''' <summary>
    ''' Brings the pipe slots in line with the pipes whose start or end point lies inside the icon
    ''' bounds. It returns the Boolean from the last RemovePipe call, which is False when nothing
    ''' was removed.
    ''' </summary>
    Public Function SetConnectedPipes(Optional ByRef FastCheck As Boolean = True) As Integer
        Dim OldPipeTags() As Integer
        If EXE_Mode Then On Error Resume Next
        Dim ReturnValue As Integer
        Dim JctRadius As Single
        Dim AllPipesDefined As Boolean
        ReturnValue = 0
        JctRadius = GoJunction.Image.Width / 2
        AllPipesDefined = False
        Dim PipeLoop As Integer
        Dim pipeindex As Integer
        Dim thispipe As CPipe
        Dim NumberOfPipes As Integer

        Dim NewPipesFlag As Boolean
        Dim jctOutPortPipeIndex As Integer
        Dim CurrentExistingPipeTags() As Integer
        Dim NumberOfExistingPipes As Integer
        ' Takes a snapshot of the signed tags before anything changes, so stale connections can be
        ' found later. Valve junctions copy all 3 fixed slots.
        If JctType = JunctionTypeEnum.PSCADValve1 Or JctType = JunctionTypeEnum.PSCADValve2 Then
            ReDim OldPipeTags(3)
            For PipeLoop = 1 To 3
                OldPipeTags(PipeLoop) = mvarPipeNumber(PipeLoop)
            Next PipeLoop
            NumberOfPipes = 3
        Else
            ReDim OldPipeTags(mvarNumberOfPipes)
            For PipeLoop = 1 To mvarNumberOfPipes
                OldPipeTags(PipeLoop) = mvarPipeNumber(PipeLoop)
            Next PipeLoop
            NumberOfPipes = mvarNumberOfPipes
        End If

        NumberOfExistingPipes = 0
        ' Fast path for two-pipe junctions: only the pipes already connected are re-tested. If
        ' both are still inside the icon with the same signed tags in the same order, the full
        ' rebuild is skipped, but the port links are still refreshed.
        If mvarMaxNumPipes = 2 And FastCheck = True Then
            For PipeLoop = 1 To NumberOfPipes
                jctOutPortPipeIndex = PipeIndexFromTag(System.Math.Abs(mvarPipeNumber(PipeLoop)))
                If jctOutPortPipeIndex > 0 Then
                    thispipe = PipeObj(jctOutPortPipeIndex)
                    If GoJunction.Image.Bounds.Contains(thispipe.PointEnd) Then
                        NumberOfExistingPipes = NumberOfExistingPipes + 1
                        ReDim Preserve CurrentExistingPipeTags(NumberOfExistingPipes)
                        CurrentExistingPipeTags(NumberOfExistingPipes) = thispipe.Number
                    ElseIf GoJunction.Image.Bounds.Contains(thispipe.PointStart) Then
                        NumberOfExistingPipes = NumberOfExistingPipes + 1
                        ReDim Preserve CurrentExistingPipeTags(NumberOfExistingPipes)
                        CurrentExistingPipeTags(NumberOfExistingPipes) = -(thispipe.Number)
                    End If
                End If
            Next PipeLoop

            'See if Old Pipes and New Connected Pipes are the same.
            'If they are, simply check to see if the defined status of the 
            'Junction should change
            If NumberOfExistingPipes = 2 Then
                If OldPipeTags(1) = CurrentExistingPipeTags(1) And OldPipeTags(2) = CurrentExistingPipeTags(2) Then
                    ReturnValue = IsJctDefined(False, False)
                    SetConnectedPipes = AllPipesDefined
                    GoTo ConnectPorts
                End If
            End If
        End If


        ' The full rebuild scans every pipe. When both points of a pipe fall inside the icon, the
        ' end point wins, and the tag is stored as positive.
        Dim OldPipeLoop As Integer
        NumberOfExistingPipes = 0
        For pipeindex = 1 To MaxPipeIndex
            thispipe = PipeObj(pipeindex)
            If GoJunction.Image.Bounds.Contains(thispipe.PointEnd) Then
                NumberOfExistingPipes = NumberOfExistingPipes + 1
                ReDim Preserve CurrentExistingPipeTags(NumberOfExistingPipes)
                CurrentExistingPipeTags(NumberOfExistingPipes) = thispipe.Number
            ElseIf GoJunction.Image.Bounds.Contains(thispipe.PointStart) Then
                NumberOfExistingPipes = NumberOfExistingPipes + 1
                ReDim Preserve CurrentExistingPipeTags(NumberOfExistingPipes)
                CurrentExistingPipeTags(NumberOfExistingPipes) = -(thispipe.Number)
            End If
        Next pipeindex

        ' Old tags are compared by their exact signed value. A pipe that now touches the junction
        ' with its other end is therefore removed here and added back below with the new sign.
        For OldPipeLoop = 1 To NumberOfPipes
            NewPipesFlag = True
            For PipeLoop = 1 To NumberOfExistingPipes
                If OldPipeTags(OldPipeLoop) = CurrentExistingPipeTags(PipeLoop) Then
                    NewPipesFlag = False
                    Exit For
                End If
            Next PipeLoop
            If NewPipesFlag = True And System.Math.Abs(OldPipeTags(OldPipeLoop)) > 0 Then
                AllPipesDefined = RemovePipe(OldPipeTags(OldPipeLoop))
            End If
        Next OldPipeLoop
        ' AddPipe is called for every pipe found, including pipes that were already connected.
        For PipeLoop = 1 To NumberOfExistingPipes
            ReturnValue = AddPipe(CurrentExistingPipeTags(PipeLoop), -1, False)
        Next PipeLoop

        ReturnValue = IsJctDefined(False, False)
        SetConnectedPipes = AllPipesDefined
ConnectPorts:
        ' From here on, errors are ignored so that one bad slot does not stop the port links of
        ' the remaining pipes.
        On Error Resume Next
        For jctOutPortPipeIndex = 1 To Me.NumberOfPipes
            pipeindex = PipeIndexFromTag(PipeNumber(jctOutPortPipeIndex))
            With PipeObj(pipeindex).GoPipe
                ' A negative tag attaches the pipe as a destination link and a positive tag as a
                ' source link. A link the port already holds is not added again, but it is still
                ' snapped to the grid.
                If PipeNumber(jctOutPortPipeIndex) < 0 Then
                    If GoJunction.Port.ContainsLink(PipeObj(pipeindex).GoPipe) Then
                    Else
                        GoJunction.Port.AddDestinationLink(PipeObj(pipeindex).GoPipe)
                    End If
                    .RENVEVIASnapToGrid(FORMWorkspace.DiagramWS)
                ElseIf PipeNumber(jctOutPortPipeIndex) > 0 Then
                    If GoJunction.Port.ContainsLink(PipeObj(pipeindex).GoPipe) Then
                    Else
                        GoJunction.Port.AddSourceLink(PipeObj(pipeindex).GoPipe)
                    End If
                    .RENVEVIASnapToGrid(FORMWorkspace.DiagramWS)
                End If
            End With
        Next jctOutPortPipeIndex

    End Function

End Class
