Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctCommon

    'arrays of discrete cost data


    Public Function SpecialSymbolsExist() As Boolean
        'reports whether jct has special marks (GSC, Trans chart, note)
        Dim Exists As Boolean
        Exists = False
        ' Marks are reported only for a junction with a positive index; GSC marks count only with
        ' GSC use access, and transient data only in XTS or WH analysis.
        If JctIndex > 0 Then
            If SpecialCondition > 0 Then
                Exists = True
            ElseIf IsGSCGoal And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                Exists = True
            ElseIf IsGSCVariable And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                Exists = True
            ElseIf TransientDataExists() And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
                Exists = True
            End If
        End If
        SpecialSymbolsExist = Exists
    End Function

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Exit Sub
    End Sub

    Public Sub ResetContinousConstraintStatus(ByRef MaxParams As Integer)

        'store the device's (jct, pipe, pump) constraint status
        If mvarInternalType.JctHasConstraints Then
            ' The array always keeps at least a 1 by 1 allocation, so it is never Nothing; a
            ' parameter count of 0 marks that no constraint status is held.
            If mvarInternalType.NumConstraints = 0 Or MaxParams = 0 Then
                ReDim mvarContinousConstraintStatus(1, 1)
                mvarMaxNumConstParams = 0
            Else
                ReDim mvarContinousConstraintStatus(mvarInternalType.NumConstraints, MaxParams)
                mvarMaxNumConstParams = MaxParams
            End If
        Else
            ReDim mvarContinousConstraintStatus(1, 1)
            mvarMaxNumConstParams = 0
        End If
    End Sub

    Public Function IsGSCVariableTypeUsed(ByRef GSCVarType As Integer) As Boolean

        Dim ReturnVal As Boolean

        ReturnVal = False


        IsGSCVariableTypeUsed = ReturnVal
    End Function

    Public Sub AddDiscreteCostInfo(ByRef DCType As Integer, ByRef DCAmount As Double, ByRef DCSize As Double, ByRef DCDBDesc As String, ByRef DCTable As String)
        'store discrete cost type
        If (EXE_Mode) Then
            On Error Resume Next
        End If

        ' All five arrays share one 1-based index, so they must grow together; slot 0 is never
        ' used. Under EXE_Mode a failing statement is skipped rather than raised.
        NumDiscreteCostInfo = NumDiscreteCostInfo + 1
        ReDim Preserve mvarDiscreteCostType(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostAmount(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostSize(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostDBDesc(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostTable(NumDiscreteCostInfo)
        mvarDiscreteCostType(NumDiscreteCostInfo) = DCType
        mvarDiscreteCostAmount(NumDiscreteCostInfo) = DCAmount
        mvarDiscreteCostSize(NumDiscreteCostInfo) = DCSize
        mvarDiscreteCostDBDesc(NumDiscreteCostInfo) = DCDBDesc
        mvarDiscreteCostTable(NumDiscreteCostInfo) = DCTable

    End Sub

    Public Sub AddKBaseCostIndex(ByRef vdata As Integer)
        'add a new reference to the indicated KBase costing
        mvarNumKBaseCosts = mvarNumKBaseCosts + 1
        ReDim Preserve mvarKBaseCostIndex(mvarNumKBaseCosts)
        mvarKBaseCostIndex(mvarNumKBaseCosts) = vdata

    End Sub

    Public Sub ClearDiscreteCostInfo()
        'reset discrete cost info to none

        If NumDiscreteCostInfo = 0 Then Exit Sub
        NumDiscreteCostInfo = 0
        Erase mvarDiscreteCostType
        Erase mvarDiscreteCostAmount
        Erase mvarDiscreteCostSize
        Erase mvarDiscreteCostDBDesc
        Erase mvarDiscreteCostTable

    End Sub

    Public Sub AddLegToJct(ByRef LegIndex As Integer, Optional ByRef ClearAllLegs As Boolean = False)

        If (EXE_Mode) Then
            On Error Resume Next
        End If

        If ClearAllLegs Then
            mvarNumLegsAtJct = 0
            NumClosedLegsAtJct = 0
            ' LegIndex is ignored when clearing; the array keeps two slots with slot 0 unused.
            ReDim mvarLegsAtJct(1)
            JctInWhichLeg = 0
            LegPositionIndex = -1
        Else
            mvarNumLegsAtJct = mvarNumLegsAtJct + 1
            ReDim Preserve mvarLegsAtJct(mvarNumLegsAtJct)
            ' Only the second added leg can be swapped to the front; from the third leg on, legs
            ' are appended in call order.
            If mvarNumLegsAtJct = 2 Then
                'sort legs if necessary so that open leg is first
                If (mvarLegsAtJct(1) < 0) And (LegIndex > 0) Then
                    mvarLegsAtJct(2) = mvarLegsAtJct(1)
                    mvarLegsAtJct(1) = LegIndex
                Else
                    mvarLegsAtJct(mvarNumLegsAtJct) = LegIndex
                End If
            Else
                mvarLegsAtJct(mvarNumLegsAtJct) = LegIndex
            End If
        End If
    End Sub

    Public Function GetJctState() As jctstatusEnum

        Dim Value As Integer

        If (EXE_Mode) Then
            On Error Resume Next
        End If

        'set the JctState property based on the jct type
        Select Case JctType
            Case JctValveManual, JctValveControlWValve, JctValveCritFlow, JctJTValveControlWValve
                Value = mvarInternalType.ValveState
            Case JctPump
                Value = mvarInternalType.PumpState

            ' Junctions other than valves and pumps always report state 0.
            Case Else 'do nothing; return 0
                Value = 0
        End Select

        GetJctState = Value

    End Function

    Public Function GetMaxCostGroup(ByRef MaxCostGrpType As optobjCostTypeEnum) As String
        Dim ReturnName As String
        Dim i As Integer

        ReturnName = "None"
        ' The first group of the requested type wins; "None" is returned when no group matches.
        For i = 1 To mvarNumMaxCostGps
            If mvarMaxCostGroupType(i) = MaxCostGrpType Then
                ReturnName = mvarMaxCostGroupName(i)
                Exit For
            End If
        Next i

        GetMaxCostGroup = ReturnName

    End Function
    Public Sub PutJctState(ByRef StateValue As jctstatusEnum)
        If (EXE_Mode) Then
            On Error Resume Next
        End If

        'set the JctState property based on the jct type
        Select Case JctType
            Case JctValveManual, JctValveControlWValve, JctValveCritFlow, JctJTValveControlWValve  'the valve kinds with a ValveState
                mvarInternalType.ValveState = StateValue
            Case JctPump ' 17
                mvarInternalType.PumpState = StateValue

        End Select

    End Sub

    Public Function NumberAndName(Optional ByRef ShowJ As Boolean = True, Optional ByRef NumSpaces As Integer = 1, Optional ByRef HideNameIfDefaultName As Boolean = False) As String
        'outputs the number and name in the form J1 Compressor (if name is compressor)
        'use HideNameIfDefaultName = True to leave out the name when it is the default type name.
        Dim Output As String
        Output = ""
        If ShowJ Then Output = "J"
        ' With the default arguments, number 4 and name "Pump" give "J4 (Pump)"; an empty name
        ' gives "J4".
        If Not HideNameIfDefaultName And Len(mvarName) > 0 Then
            Output = Output & ToSTR(mvarNumber) & Space(NumSpaces) & "(" & mvarName & ")"
        ElseIf mvarName = JunctionTypeText(JctType) Or mvarName = "" Then
            Output = Output & ToSTR(mvarNumber)
        Else
            Output = Output & ToSTR(mvarNumber) & Space(NumSpaces) & "(" & mvarName & ")"
        End If

        NumberAndName = Output

    End Function

    Public Function GetCostMult(ByRef CostMultType As optobjCostTypeEnum) As Single
        Dim MultValue As Single
        Dim i As Integer

        'get the default cost mult value
        If mvarCostMultUnits = "Percent" Then
            'multipliers defined as percent by user; Internally they are always a fraction
            MultValue = 100!
        Else
            MultValue = 1!
        End If

        'look for cost mult requested
        For i = 1 To mvarNumCostMults
            If mvarCostMultType(i) = CostMultType Then
                'found it
                MultValue = mvarCostMultValue(i)
                Exit For
            End If
        Next i

        GetCostMult = MultValue

    End Function

    Public Function PipeElevationFeet(ByRef PipeTag As Integer) As Single
        'returns elevation relative to the jct

        Dim piElev As Single
        Dim UnitCoeff As Single
        Dim TerminalNum As Integer
        If (EXE_Mode) Then
            On Error Resume Next
        End If

        'get the specific terminal number for the pipe
        TerminalNum = PipeConnectedAt(PipeTag) ' connects pipe with jct
        ' A terminal number of 0 means the pipe is not found at this junction, and the junction's
        ' own elevation is returned.
        If TerminalNum = 0 Then
            PipeElevationFeet = mvarJctElevation
            Exit Function
        End If
        'set the elevation of the jct that places the collector jct
        Select Case JctType
            Case 2
                PipeElevationFeet = mvarTank.PipeElevFt(TerminalNum, -1, False)
            Case 1, 4, 16, 24
                ' Without elevation units the pipe sits at the junction elevation. Otherwise the
                ' delta is scaled to feet, e.g. a coefficient of 2 and a delta of 5 place the pipe
                ' 10 above the junction.
                If UnitsExist(mvarInternalType.ElevationDeltaUnits) Then

                    UnitCoeff = Convert_To_Feet(mvarInternalType.ElevationDeltaUnits)
                    piElev = UnitCoeff * mvarInternalType.ElevationDelta(TerminalNum)

                Else
                    piElev = 0
                End If
                PipeElevationFeet = mvarJctElevation + piElev
            Case 7, 26, 27
                PipeElevationFeet = mvarJctElevation

            Case JctPump

                'get elev of discharge if submerged pump else get elev at connection
                If JPump.SubmergedPump Then
                    PipeElevationFeet = JctElevation(2)
                Else
                    PipeElevationFeet = JctElevation(TerminalNum)
                End If
            Case Else
                PipeElevationFeet = JctElevation(TerminalNum)
        End Select

    End Function

    Public Function ReorderPipes(ByRef NumPipeTagOrder As Integer, ByRef PipeTagOrder() As Integer) As Boolean
        'reorder the pipes connected to the junction
        'reorders the internal number pipes
        'this function is called when node pipe data for open loops are changed

        '1. verify each pipe tag listed is actually connected to this jct

        Dim i As Integer
        Dim j As Integer
        Dim TagNumIndex As Integer
        Dim CountPipes As Integer
        Dim runOrder As Boolean

        If (EXE_Mode) Then
            On Error Resume Next
        End If

        ' Types 7 and 27 may list a different count than the connected pipes; every other type
        ' must list exactly one tag per connected pipe or nothing changes and False is returned.
        If NumPipeTagOrder <> mvarNumberOfPipes And JctType <> 7 And JctType <> 27 Then 'can verify if all tags are listed or not
            ReorderPipes = False
            Exit Function
        End If
        runOrder = True

        For i = 1 To NumPipeTagOrder
            TagNumIndex = 0
            For j = 1 To mvarNumberOfPipes
                If System.Math.Abs(PipeTagOrder(i)) = System.Math.Abs(mvarPipeNumber(j)) Then
                    TagNumIndex = j
                    ' Rewriting is skipped only when every tag is already at the same position
                    ' with the same sign; a sign change alone forces a rewrite, e.g. stored (3,
                    ' -5) against order (3, 5).
                    If i <> j Then
                        runOrder = False
                    Else
                        If System.Math.Sign(PipeTagOrder(i)) <> System.Math.Sign(mvarPipeNumber(j)) Then
                            runOrder = False
                        End If
                    End If
                    Exit For
                End If
            Next j
            If TagNumIndex = 0 Then
                ' For types 7 and 27 a zero tag is an accepted empty slot; any other unmatched tag
                ' rejects the whole order before anything has been written.
                If (JctType = 7 Or JctType = 27) And PipeTagOrder(i) = 0 Then
                    runOrder = False
                Else
                    ReorderPipes = False
                    Exit Function
                End If
            End If
        Next i
        If Not runOrder Then
            CountPipes = 0
            For i = 1 To NumPipeTagOrder
                mvarPipeNumber(i) = PipeTagOrder(i)
                mvarPipeIndex(i) = PipeIndexFromTag(PipeTagOrder(i)) 'replace with a function so internal pipe number not needed
                ' The count comes from tags that resolve to a pipe index, so zero slots for types
                ' 7 and 27 shrink mvarNumberOfPipes.
                If mvarPipeIndex(i) > 0 Then CountPipes = CountPipes + 1
            Next i
            'verify number of pipes
            If mvarNumberOfPipes <> CountPipes Then
                mvarNumberOfPipes = CountPipes
            End If
        End If

        ReorderPipes = True

    End Function

    Public Sub ResetCostTypeAmounts(ByRef NumCostTypes As Integer)
        Dim i As Integer

        If (EXE_Mode) Then
            On Error Resume Next
        End If

        'reset the cost type amount array
        ReDim mvarCostTypeAmount(NumCostTypes)
        ReDim mvarCostType(NumCostTypes)
        ReDim mvarCostTypeDBDesc(NumCostTypes)
        mvarNumCostTypeAmounts = NumCostTypes
        For i = 1 To NumCostTypes
            mvarCostTypeAmount(i) = GetSpecialOutputFlags(3, False)
            mvarCostTypeDBDesc(i) = "" 'clear the list
        Next i

        'clear the discrete cost data structure
        ClearDiscreteCostInfo()

    End Sub


    ''' <summary>
    ''' Fields a(1) to a(4) are common; a(5) is the type code, or 0 for other types, and the field
    ''' count that follows depends on it: 7 fields for control valves and type 24, 9 for pumps, 5
    ''' otherwise.
    ''' </summary>
    Public Function ArchiveOutput() As String
        If (EXE_Mode) Then
            On Error Resume Next
        End If

        'returns the string for Archive File outputdata

        Dim OutputString As String

        'line 1
        OutputString = ToSTR(mvarNumber)  ' a(1)
        'output the minimum temperature and pressure
        OutputString = OutputString & "," & CDecimalWrite(ToSTR(OutputTemperatureStag))  'a(2)
        OutputString = OutputString & "," & CDecimalWrite(ToSTR(OutputPressureStag))  'a(3)
        OutputString = OutputString & "," & CDecimalWrite(ToSTR(mvarModelStatus))  'a(4)

        'line 3 - individual jct properties
        Select Case JctType

            Case JctValveControlWValve
                OutputString = OutputString & "," & CDecimalWrite(ToSTR(JctValveControlWValve))  'a(5)
                OutputString = OutputString & "," & CBooleanWrite(ToSTR(mvarInternalType.ValveFailed))  'a(6)
                OutputString = OutputString & "," & CDecimalWrite(ToSTR(mvarInternalType.ValveFailureTime))  'a(7)

            Case JctPump
                OutputString = OutputString & "," & CDecimalWrite(CStr(JctPump))  'a(5)
                OutputString = OutputString & "," & CBooleanWrite(CStr(mvarInternalType.IsPumpControlling)) 'a(6)
                OutputString = OutputString & "," & CBooleanWrite(CStr(mvarInternalType.FourQuadOutsideRangeFlag)) 'a(7)
                OutputString = OutputString & "," & CDecimalWrite(CStr(mvarInternalType.FourQuadOutsideRangeTime)) 'a(8)
                OutputString = OutputString & "," & CBooleanWrite(CStr(mvarInternalType.FourOneQuadBackflowFlag)) 'a(9)

            Case 24
                OutputString = OutputString & "," & CDecimalWrite(ToSTR(24))  'a(5)
                OutputString = OutputString & "," & CBooleanWrite(ToSTR(mvarInternalType.SurgeTankDrainedFlag))  'a(6)
                OutputString = OutputString & "," & CDecimalWrite(ToSTR(mvarInternalType.SurgeTankDrainedTime))  'a(7)

            Case Else
                OutputString = OutputString & "," & CDecimalWrite(ToSTR(0))  'a(5) needs a empty slot for all jcts

        End Select

        ArchiveOutput = OutputString

    End Function

    Public Sub ResetJctTypePipeValues(ByRef OldJctIndex As Integer _
            , ByRef OldNumPipes As Integer _
            , ByRef OldPipeNumber() As Integer)
        Dim i, j, newNum, oldNum As Integer
        Dim oldPipeTagByJct(mvarMaxNumPipes) As Integer
        Dim MoveTo, MoveFrom As Integer
        Dim newPipeOrder(mvarMaxNumPipes) As Integer
        If (EXE_Mode) Then
            On Error Resume Next
        End If

        If Not mvarInternalType.JctHasPipeValues Then
            Exit Sub
        End If

        If OldJctIndex > 0 Then
            'in a connect or disconnect; parents may differ
            newNum = SetConnectedPipes(True)
            With JctObj(OldJctIndex)
                For i = 1 To mvarNumberOfPipes
                    j = PipeIndexFromTag(mvarPipeNumber(i))
                    If j > OldNumPipes Then
                        MoveFrom = OldPipeNumber(j)
                        oldNum = .PipeConnectedAt(MoveFrom)
                        If oldNum > 0 Then
                            mvarInternalType.ShiftPipeValues(oldNum, i, OldJctIndex)
                        End If
                    End If
                Next i
            End With
        Else
            'set the oldPipeTagByJct array of the connected pipes
            For i = 1 To mvarNumberOfPipes
                oldNum = mvarPipeNumber(i)
                For j = OldNumPipes + 1 To MaxPipeIndex
                    If Math.Abs(oldNum) = Math.Abs(OldPipeNumber(j)) Then
                        oldPipeTagByJct(i) = PipeObj(j).Number * Math.Sign(oldNum)
                        Exit For
                    End If
                Next j
            Next i

            'update the pipe properties interally in CJct
            newNum = SetConnectedPipes(True)

            'reorder the pipe properties based on the oldpipetagbyjct array
            For i = 1 To mvarNumberOfPipes
                newNum = mvarPipeNumber(i)
                For j = 1 To mvarNumberOfPipes
                    If Math.Abs(newNum) = Math.Abs(oldPipeTagByJct(j)) Then
                        ' newPipeOrder(i) is the old position of the pipe now at position i; it
                        ' stays 0 when that pipe had no old position.
                        newPipeOrder(i) = j
                        Exit For
                    End If
                Next j
            Next i

            ' Values are shifted in ascending target order, one call per connected pipe.
            For i = 1 To mvarNumberOfPipes
                mvarInternalType.ShiftPipeValues(newPipeOrder(i), i, 0) 'ShiftPipeValues(from, to, oldnodeidx)
            Next i

        End If

    End Sub

    Private Sub SetShowOnVRDefault()
        Dim CBit As Integer

        'set only bit 4 (SetShowName) of ShowOnVR flag
        CBit = 1
        PutBit(CBit, 4, ShowOnVR)
        'if Show on Workspace flag = 5 (neither shown)
        'then set Bit 5 (SetPropertiesVisible) of ShowOnVR flag
        If ShowOnWorkspace = 5 Then
            CBit = 1
            PutBit(CBit, 5, ShowOnVR)
        End If
        'set bits 1 or 2 or 1 and 2 of ShowOnVR flag based on ShowNameNum flag
        If ShowNameNum = 1 Then
            'display the name
            CBit = 1
            PutBit(CBit, 1, ShowOnVR)
        ElseIf ShowNameNum = 2 Then
            'display the number
            CBit = 1
            PutBit(CBit, 2, ShowOnVR)
        ElseIf ShowNameNum = 3 Then
            'display name and number
            CBit = 1
            PutBit(CBit, 1, ShowOnVR)
            CBit = 1
            PutBit(CBit, 2, ShowOnVR)
        End If

    End Sub

End Class
