' Turns junction and pipe data into popup rows and manages the junction status, lookup and
' selection state kept in the shared JctObj, PipeObj and SelectJctArray/SelectPipeArray
' collections. Popup text lines are split at the first ':' or '=' into name/value pairs, and
' values reading "Unspecified" can be wrapped in red HTML. Tag numbers are mapped to array indexes
' through the COMPDATA tag registers, with a linear scan when the register disagrees.
' JctChangeEffect first refreshes each junction's own closed state and only then calls
' SetModelStatus, so the model-wide pass sees the updated junctions. Option Compare Text makes the
' module's '=' string tests case-insensitive.
Option Compare Text

Partial Module WORKMOD

    Function FillPopupJctData(ByRef Jct As CJctCommon, ByVal TypeFlag As PopUpConstants, ByVal useTags As Boolean) As List(Of String())

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim n As Integer
        Dim jobject As Object

        ' FillPopUp is late-bound through an Object, so the IndexOf calls below are resolved at
        ' run time; only entries 2 through NumPopUpLines are turned into rows.
        jobject = Jct.FillPopUp(TypeFlag)
        n = Jct.NumPopUpLines
        Dim jdata As New List(Of String())
        For i = 2 To n
            Dim arr() As String
            ' IndexOf is zero-based while Mid is one-based, so Mid(s, 1, idx) keeps everything
            ' before the separator and Mid(s, idx + 2) starts just after it. For "Flow: 5", ':' is
            ' at index 4, giving "Flow" and " 5", with the leading space kept.
            If jobject(i).indexof(":") = -1 And jobject(i).indexof("=") > -1 Then 'if = but no :
                arr = New String() {Mid(jobject(i), 1, jobject(i).indexof("=")), Mid(jobject(i), (jobject(i).indexof("=") + 2))}

            ElseIf jobject(i).indexof("=") = -1 And jobject(i).indexof(":") > -1 Then 'if : but no =
                arr = New String() {Mid(jobject(i), 1, jobject(i).indexof(":")), Mid(jobject(i), (jobject(i).indexof(":") + 2))}

            ElseIf jobject(i).indexof("=") > -1 And jobject(i).indexof(":") > -1 Then 'if = and :
                ' When both separators appear, the line is split at whichever comes first. For
                ' "Rate: x=2", ':' (index 4) is before '=' (index 7), so the name is "Rate" and
                ' the value is " x=2".
                If (jobject(i).indexof("=") > jobject(i).indexof(":")) Then
                    arr = New String() {Mid(jobject(i), 1, jobject(i).indexof(":")), Mid(jobject(i), (jobject(i).indexof(":") + 2))}
                Else
                    arr = New String() {Mid(jobject(i), 1, jobject(i).indexof("=")), Mid(jobject(i), (jobject(i).indexof("=") + 2))}
                End If
            Else
                ' A line with neither separator becomes a one-element row, which the tag check
                ' below skips because it needs a second element.
                arr = New String() {jobject(i)}
            End If

            'Jct Specific PopUp functions to override 
            If useTags Then
                If arr.Length > 1 Then
                    ' The value is trimmed before comparing, so " Unspecified" from the split
                    ' above still matches; only the value cell is replaced, never the name.
                    If ToUpperAFT(arr(1).Trim) = "UNSPECIFIED" Then 'CHecking this field gets on to checking/modifying all fields
                        arr(1) = "<div style=""color:red"">" + "Unspecified" + "</div>"
                    End If
                End If
            End If
            jdata.Add(arr)
        Next
        Return jdata
    End Function

    ''' <summary>
    ''' Collects the junction's undefined properties as name/"Unspecified" pairs for a popup, with
    ''' the value in red HTML when useTags is set.
    ''' </summary>
    Public Function FillJctPropertyDefPopup(ByRef Jct As CJctCommon, ByVal useTags As Boolean) As List(Of String())
        Dim nProps As List(Of String()) = New List(Of String())
        If EXE_Mode Then On Error Resume Next
        Dim pid As Integer = 0
        Dim nUnDefined As Integer = 0
        Do
            Dim pItm As String
            ' A row is added only when pid comes back positive; the loop ends as soon as pid is
            ' zero or below, so a first result of zero or less gives an empty list.
            Jct.GetPropertyDefinedString(pid, 0, True, pItm)
            If pid > 0 Then
                nUnDefined += 1
                If useTags Then
                    nProps.Add(New String() {pItm, "<div style=""color:red"">" + "Unspecified" + "</div>"})
                Else
                    nProps.Add(New String() {pItm, "Unspecified"})
                End If
            End If
        Loop Until pid <= 0

        Return nProps
    End Function



    ''' <summary>
    ''' Lists a pipe's undefined property names as one-element rows beneath a bold heading row.
    ''' </summary>
    Public Function FillPipePropertyDefPopup(ByRef Pipe As CPipe) As List(Of String())
        Dim nProps As List(Of String()) = New List(Of String())
        If EXE_Mode Then On Error Resume Next

        Dim IsValue As Integer = If(Pipe.IsPipeDefined(False), -1, 0)
        Dim pid As Integer = 0
        Dim nUnDefined As Integer = 0
        Do
            Dim pItm As String
            Pipe.GetPropertyDefinedString(pid, 0, True, pItm)
            If pid > 0 Then
                nUnDefined += 1
                nProps.Add(New String() {pItm})
            End If
        Loop Until pid <= 0

        If nUnDefined > 0 Then
            ' Both inserts go to position 0, so the blank row ends up first and the heading
            ' second: {"", "<b>Undefined Items</b>", item1, ...}. When nothing is undefined, the
            ' single "All Items Defined" heading is the only row before the empty list.
            nProps.Insert(0, New String() {"<b>Undefined Items</b>"})
            nProps.Insert(0, New String() {""})
        Else
            nProps.Insert(0, New String() {"<b>All Items Defined</b>"})
        End If
        Return nProps
    End Function

    ''' <summary>
    ''' Same parsing and "Unspecified" highlighting as FillPopupJctData, but for a pipe, whose
    ''' FillPopUp result is typed as a String array.
    ''' </summary>
    Function FillPopupPipeData(ByRef Pipe As CPipe, ByVal TypeFlag As PopUpConstants, ByVal usetags As Boolean) As List(Of String())

        If EXE_Mode Then On Error Resume Next
        Dim pobject() As String
        Dim i As Integer
        Dim n As Integer

        pobject = Pipe.FillPopUp(TypeFlag)
        Dim popupdata As New List(Of String())
        Dim arry() As String

        n = Pipe.NumPopUpLines
        For i = 2 To n
            If pobject(i).IndexOf(":") = -1 And pobject(i).IndexOf("=") > -1 Then 'if = but no :
                arry = New String() {Mid(pobject(i), 1, pobject(i).IndexOf("=")), Mid(pobject(i), (pobject(i).IndexOf("=") + 2))}
            ElseIf pobject(i).IndexOf("=") = -1 And pobject(i).IndexOf(":") > -1 Then 'if : but no =
                arry = New String() {Mid(pobject(i), 1, pobject(i).IndexOf(":")), Mid(pobject(i), (pobject(i).IndexOf(":") + 2))}
            ElseIf pobject(i).IndexOf("=") > -1 And pobject(i).IndexOf(":") > -1 Then 'if = and  :
                If pobject(i).IndexOf("=") > pobject(i).IndexOf(":") Then
                    arry = New String() {Mid(pobject(i), 1, pobject(i).IndexOf(":")), Mid(pobject(i), (pobject(i).IndexOf(":") + 2))}
                Else
                    arry = New String() {Mid(pobject(i), 1, pobject(i).IndexOf("=")), Mid(pobject(i), (pobject(i).IndexOf("=") + 2))}
                End If
            Else
                arry = New String() {pobject(i)}
            End If
            If usetags Then
                If arry.Length > 1 Then
                    If ToUpperAFT(arry(1).Trim) = "UNSPECIFIED" Then 'CHecking this field gets on to checking/modifying all fields
                        arry(1) = "<div style=""color:red"">" + "Unspecified" + "</div>"
                    End If
                End If
            End If
            popupdata.Add(arry)
        Next i
        Return popupdata
    End Function

    Function FindAvailJctNum(Optional ByRef DupIncrement As Integer = -1) As Integer
        ' Delegates to the junction tag register; DupIncrement is passed by reference, so any
        ' change the register makes to it reaches the caller.
        FindAvailJctNum = COMPDATA.JctTagRegister.FindNextTag(DupIncrement)
    End Function

    Function FindAvailPipeNum(Optional ByRef DupIncrement As Integer = -1) As Integer
        ' Pipe counterpart of FindAvailJctNum, using the pipe tag register.
        FindAvailPipeNum = COMPDATA.PipeTagRegister.FindNextTag(DupIncrement)
    End Function

    Sub FindObject()
        Dim dialogbox As New FindFrm()
    End Sub

    ''' <summary>
    ''' Rebuilds the workspace icon of every junction from its own colour, rotation and icon index,
    ''' falling back to the toolbox defaults for its junction type.
    ''' </summary>
    Sub UpdateJctImages()

        Dim j As Integer
        Dim k As Integer
        Dim icol As Color
        Dim iang As RotateFlipType
        Dim jcomp As CJctCommon
        Try
            If JctObj Is Nothing Then Exit Sub
            ' Index 0 is not visited, and empty slots are skipped. The inner Try lets one failing
            ' junction leave the rest to be refreshed.
            For j = 1 To JctObj.Length - 1
                Try
                    jcomp = JctObj(j)
                    If Not jcomp Is Nothing Then
                        icol = jcomp.WSLabelColor
                        ' An empty colour, or a negative rotation or icon index, means no
                        ' per-junction choice, so the toolbox default for the type is used.
                        If icol.IsEmpty Then
                            icol = ToolboxData(jcomp.JctType).UserDefaultColor
                        End If
                        iang = jcomp.IconRotation
                        If iang < 0 Then
                            iang = ToolboxData(jcomp.JctType).UserDefaultRotation
                        End If
                        k = jcomp.IconIndex
                        If k < 0 Then
                            k = ToolboxData(jcomp.JctType).UserDefaultIcon
                        End If
                        jcomp.GoJunction.Image.Image = JUNCTION.GetJunctionIcon(CType(jcomp.JctType, JunctionTypeEnum), k, iang, icol, False)
                    End If
                Catch ex As Exception
                    'do nothing
                End Try
            Next j
        Catch ex As Exception
            'do nothing
        End Try
        ' Runs after the outer Try, so the toolbox is rearranged even when the loop fails.
        ArrangeWorkspaceToolbox()
    End Sub


    Sub HidePipeHandles(Optional ByRef MoveHandles As Boolean = True)

        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        'Make squares invisible
        With FORMWorkspace
            ' Hides every handle image on the workspace form, using Short indexes from 0 to Count
            ' - 1.
            For i = 0 To .IMG_Handle.Count - 1
                FORMWorkspace.IMG_Handle(CShort(i)).Visible = False
            Next
        End With

    End Sub

    'This sub updates the junction status that is the object of a change
    Sub JctChangeEffect(ByRef JctIndex As Integer, Optional ByVal DoModelStatus As Boolean = True)
        Dim i As Integer
        Dim L1 As Integer
        Dim LL As Integer
        Dim JctRef As CJctCommon
        Dim k As Integer
        Dim RetAns As Integer
        Dim b As Boolean
        Dim F As Boolean

        ' Marks quick-find data for refresh before any junction is touched.
        RefreshQuickFind = True
        If EXE_Mode Then On Error Resume Next

        'Initialize for loop values
        If JctIndex > 0 Then
            L1 = JctIndex
            LL = JctIndex
        Else
            L1 = 1
            LL = NumberSelectedJunctions
        End If
        For k = L1 To LL
            'Grab the object
            If JctIndex > 0 Then
                i = JctIndex
            Else
                i = SelectJctArray(k)
            End If
            JctRef = JctObj(i)
            'Set attached pipe status to 1 global variable is set
            b = True
            ' Connected pipes are updated and the definition check is run before the closed state
            ' is decided. JctClosedBy is cleared so a junction that was closed before is not
            ' reported as closed unless a rule below sets it again.
            RetAns = JctRef.SetConnectedPipes(b)

            'Check for junction closed condition based on defined variables
            b = False
            F = True
            RetAns = JctRef.IsJctDefined(b, F)
            JctRef.JctClosedBy = ""

            'Check for junction closed condition
            If JctRef.JctType = JunctionTypeEnum.ClosurePointJct Then
                JctRef.ModelStatus = StatusEnum.NoFlowStatus
                JctRef.JctClosedBy = "J" + ToSTR(i)
                RetAns = -1 'This says the junction is closed and has valid control object
            ElseIf JctRef.SpecialCondition = SpecialConditionEnum.AsSpecified Then
                If JctRef.JctType = JunctionTypeEnum.ControlValveJct Then 'If valve is open, junction is open
                    ' Under AsSpecified, an open control valve gets NoFlowStatus. A closed one
                    ' only records itself in JctClosedBy and keeps its current ModelStatus.
                    If JctRef.JControlValve.ValveState <> ControlState.Closed Then
                        JctRef.ModelStatus = StatusEnum.NoFlowStatus
                    Else
                        JctRef.JctClosedBy = "J" + ToSTR(i)
                        RetAns = -1
                    End If
                Else
                    JctRef.ModelStatus = StatusEnum.NoFlowStatus
                End If
            ElseIf JctRef.SpecialCondition = SpecialConditionEnum.SetClosed Then
                JctRef.ModelStatus = StatusEnum.ClosedStatus
                JctRef.JctClosedBy = "J" + ToSTR(i)
                RetAns = -1
            ElseIf JctRef.SpecialCondition = SpecialConditionEnum.NoConstraint Then
                JctRef.ModelStatus = StatusEnum.ValidStatus
                JctRef.JctClosedBy = ""
                RetAns = -1
            End If
            JctRef = Nothing
        Next k

        ' With DoModelStatus False, only the per-junction updates are done and the model-wide
        ' SetModelStatus pass is left to the caller.
        If Not DoModelStatus Then Exit Sub
        F = False
        b = False
        Dim NTries As Boolean = True
        SetModelStatus(F, b, NTries)

    End Sub

    ''' <summary>
    ''' Returns the JctObj index holding tag JctTag, or 0 when the tag is 0 or no junction carries
    ''' it.
    ''' </summary>
    Function JctIndexFromTag(ByVal JctTag As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim Q As Boolean
        Dim OriginalIndex As Integer

        Q = False
        If Q Then
            i = 1
            If JctTag = 0 Then
                Return 0
            End If
            While i <= MaxJctIndex
                If JctTag = JctObj(i).Number Then
                    Return i
                End If
                i += +1
            End While
            If (i > MaxJctIndex) Then Return 0
        Else
            If JctTag = 0 Then
                OriginalIndex = 0
            Else
                ' A register hit is accepted only if it is within MaxJctIndex and the junction
                ' there really has that Number; otherwise it is logged and treated as a miss.
                OriginalIndex = COMPDATA.JctTagRegister.GetObjIndexFromTag(JctTag)
                If OriginalIndex > 0 Then

                    If OriginalIndex > MaxJctIndex Then
                        WriteLog()
                        OriginalIndex = 0
                    ElseIf JctObj(OriginalIndex).Number <> JctTag Then
                        WriteLog()
                        OriginalIndex = 0
                    End If
                End If
                If OriginalIndex = 0 And MaxJctIndex > 0 Then
                    'Double Check
                    For i = 1 To MaxJctIndex
                        If JctTag = JctObj(i).Number Then
                            OriginalIndex = i
                            Exit For
                        End If
                    Next
                    If OriginalIndex > 0 Then 'Recover
                        WriteLog()
                        COMPDATA.JctTagRegister.ResetTagIndexMap()
                        OriginalIndex = COMPDATA.JctTagRegister.GetObjIndexFromTag(JctTag)
                        If OriginalIndex > 0 Then

                            If JctObj(OriginalIndex).Number <> JctTag Then
                                WriteLog()
                                OriginalIndex = 0
                            End If
                        End If
                    End If
                End If
            End If
            Return OriginalIndex
        End If
    End Function

    ''' <summary>
    ''' Returns the dialog size for the junction's type through the ByRef arguments; types without a
    ''' Case keep the 9600 by 7200 default.
    ''' </summary>
    Private Sub JctWindowSize(ByVal JctIndex As Integer, ByRef JctWindowWidth As Single, ByRef JctWindowHeight As Single)
        If EXE_Mode Then On Error Resume Next
        'Set the size default
        JctWindowWidth = 9600 '8295
        JctWindowHeight = 7200 '6725
        'Check for exceptions
        Select Case JctObj(JctIndex).JctType
            Case JunctionTypeEnum.ActuatorJct
                JctWindowWidth = 9900
                JctWindowHeight = 7365
            Case JunctionTypeEnum.CheckValveJct
                JctWindowWidth = 9720
                JctWindowHeight = 8075
            Case JunctionTypeEnum.SurgeTankJct
                JctWindowWidth = 12000
                JctWindowHeight = 7665
            Case JunctionTypeEnum.ControlValveJct
                JctWindowWidth = 11055
                JctWindowHeight = 8220
            Case JunctionTypeEnum.ClosurePointJct
                JctWindowWidth = 9570
                JctWindowHeight = 7170
            Case JunctionTypeEnum.PressureControlJct
                JctWindowWidth = 11010
                JctWindowHeight = 7665
            Case JunctionTypeEnum.PumpJct
                JctWindowWidth = 9750
                JctWindowHeight = 8055 '7999
            Case JunctionTypeEnum.TankJct
                JctWindowWidth = 12000
                JctWindowHeight = 7575
            Case JunctionTypeEnum.InsertedValveJct
                JctWindowWidth = 12000
                JctWindowHeight = 7680
            Case JunctionTypeEnum.SurgeAnticipatorJct
                JctWindowWidth = 9900
                JctWindowHeight = 7365
            Case JunctionTypeEnum.BackFlowPreverterJct
                JctWindowWidth = 12000
                JctWindowHeight = 8550
            Case JunctionTypeEnum.ReliefValveJct
                JctWindowWidth = 9750
                JctWindowHeight = 8055 '7999
            Case JunctionTypeEnum.FlowControlJct
                JctWindowWidth = 12000 '9750
                JctWindowHeight = 8580 '7828
            Case JunctionTypeEnum.LevelControlValveJct
                JctWindowWidth = 12000 ' 9750
                JctWindowHeight = 8595 '8140
            Case JunctionTypeEnum.VacuumBreakerJct
                JctWindowWidth = 12000
                JctWindowHeight = 7680
            Case JunctionTypeEnum.IsolationValveJct
                JctWindowWidth = 12000
                JctWindowHeight = 8055 '7999
            Case JunctionTypeEnum.AirValveJct
                JctWindowWidth = 10680
                JctWindowHeight = 8595 '8175
            Case JunctionTypeEnum.FillDrainJct
                JctWindowWidth = 9570
                JctWindowHeight = 7170 '8595 '7170
            Case JunctionTypeEnum.BypassVesselJct
                JctWindowWidth = 12000
                JctWindowHeight = 8595
            Case JunctionTypeEnum.AirVesselJct
                JctWindowWidth = 12000
                JctWindowHeight = 8595
            Case JunctionTypeEnum.PilotControlValveJct
                JctWindowWidth = 12000
                JctWindowHeight = 7620
            Case JunctionTypeEnum.OneWayFlowControlJct
                JctWindowWidth = 9570
                JctWindowHeight = 7170
        End Select
    End Sub
    Private Sub Lock_Object(ByRef LockFlag As Integer)
        Dim i As Integer
        Dim L1 As Integer
        Dim j As Integer

        If EXE_Mode Then On Error Resume Next

        ' A nonzero LockFlag converts to True. Every selected junction is set, while a selected
        ' pipe is set only when its current Locked value compares as less than or equal to 0.
        For L1 = 1 To NumberSelectedJunctions
            i = SelectJctArray(L1)
            JctObj(i).Locked = CBool(LockFlag)
        Next L1
        For L1 = 1 To NumberSelectedPipes
            j = SelectPipeArray(L1)
            If PipeObj(j).Locked <= 0 Then
                PipeObj(j).Locked = CBool(LockFlag)
            End If
        Next L1

    End Sub

    ''' <summary>
    ''' Returns the index of the selected junction with the lowest Number, or 0 when none qualifies.
    ''' Entries with index 0 or below, or no longer flagged Selected, are ignored.
    ''' </summary>
    Function LowTagJctIndex()

        Dim i As Integer
        Dim k As Integer
        Dim LowNumber As Integer

        LowTagJctIndex = 0
        ' Starting at 99999 means a junction numbered 99999 or higher is never picked. The strict
        ' '<' keeps the first of equal tags. For example, selected indexes 4 (tag 12) and 9 (tag
        ' 3) give 9.
        LowNumber = 99999
        For i = 1 To NumberSelectedJunctions
            k = SelectJctArray(i)
            If k > 0 Then
                If JctObj(k).Selected Then
                    If JctObj(k).Number < LowNumber Then
                        LowNumber = JctObj(k).Number
                        LowTagJctIndex = k
                    End If
                End If
            End If
        Next i
    End Function

    'Finds the index of the selected pipe with the lowest tag number
    Function LowTagPipeIndex() As Integer

        Dim L1 As Integer
        Dim L2 As Integer
        Dim LowNumber As Integer

        ' Same rules as LowTagJctIndex: 0 when nothing qualifies, the 99999 ceiling, and the first
        ' of equal tags wins.
        LowTagPipeIndex = 0
        LowNumber = 99999
        For L1 = 1 To NumberSelectedPipes
            L2 = SelectPipeArray(L1)
            If L2 > 0 Then
                If PipeObj(L2).Selected Then
                    If PipeObj(L2).Number < LowNumber Then
                        LowNumber = PipeObj(L2).Number
                        LowTagPipeIndex = L2
                    End If
                End If
            End If
        Next L1
    End Function

    Sub MergeModel(ByVal wrkspace As RENVEVIADiagram)
    End Sub

End Module
