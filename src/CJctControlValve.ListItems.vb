' Defines the control-valve junction's parameter-list numbers and the routines that use them:
' building the main-display parameter order, translating older parameter numbers to current ones,
' and finding a rate limit for a valve at a given percent open. SetMDDefaults fills the shared
' fields mvarMDParameters and mvarNumMDParameters. Class_Terminate_Renamed sets mvarMDStore to
' Nothing and clears the open-percent data. GetMaxControlValveRate ignores the current instance
' and reads the control-valve object of the junction it is given through JctObj.
Partial Friend Class CJctControlValve

    'List of items in GetListItems (starting at 101, as 1-99 are considered Common Parameters).
    '
    ' NOTE: Deprecated cost parameters are kept with the _DEAD suffix. Any new
    '       parameters should be added at the end of the existing list using the next available
    '       number. DO NOT RE-USE NUMBERS!!
    Private Enum jctctrlvlvlistItems
        jctctrlvlvlistSpecialCondition = 101
        jctctrlvlvlistValveType = 102
        jctctrlvlvListControlSetting = 103
        jctctrlvlvlistCloseType = 104
        jctctrlvlvlistFullOpenLoss = 105
        jctctrlvlvlistRemoteJct = 106
        jctctrlvlvlistOpenPct = 107
        jctctrlvlvlistOptFlag = 108
        jctctrlvlvlistOptCVList = 109
        jctctrlvlvlistOptConstraint = 110
        jctctrlvlvlistOptLink = 111
        jctctrlvlvlistCostDBDesc_DEAD = 112
        jctctrlvlvlistCostFractionMaterial_DEAD = 113
        jctctrlvlvlistCostFractionInstallation_DEAD = 114
        jctctrlvlvlistCostFractionMaintenance_DEAD = 115
        jctctrlvlvlistCostGroupMaterial_DEAD = 116
        jctctrlvlvlistCostGroupInstallation_DEAD = 117
        jctctrlvlvlistCostGroupMaintenance_DEAD = 118
        jctctrlvlvlistFD = 119
        jctctrlvlvlistFL = 120
        jctctrlvlvlistID = 121

        jctctrlvlvlistFirstTransientData = 122
        jctctrlvlvlistSecondTransientData = 123
        jctctrlvlvlistOpenTransientData = 124
        jctctrlvlvlistCloseTransientData = 125
        jctctrlvlvlistPctValues = 126
        jctctrlvlvlistTransientSpecialCondition = 127
        jctctrlvlvlistRepeatTransient = 128
        jctctrlvlvlistAbsoluteTime = 129
        jctctrlvlvlistFirstEvent = 130
        jctctrlvlvlistSecondEvent = 131
        jctctrlvlvlistAlwaysControl = 132
        jctctrlvlvlistPctControl = 133
        jctctrlvlvlistDeltaPressureReopen = 134
        jctctrlvlvlistOverrideInfo = 135
        ''' <summary>
        ''' Following the numbering rule, the next new item would take 137.
        ''' </summary>
        jctctrlvlvlistApplyRateLimits = 136
    End Enum

    ' These arrays are used to store the MD related parameters.


    Private Sub Class_Terminate_Renamed()
        ' Clear the variable objects.
        mvarMDStore = Nothing
        Call ClearAllOpenPctData(True)
    End Sub


    ' These functions are necessary for the create dialog tool.
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        ' In EXE_Mode a failing statement is skipped rather than raised, so a CommonArray that is
        ' too short leaves the affected slots at 0 from the ReDim.
        If EXE_Mode Then On Error Resume Next
        Dim Ic As Integer, NewNumSpecial As Integer
        Dim idx As Integer

        ' Get the number of new items.
        NewNumSpecial = 5

        ' Calculate the number of parameters.
        mvarNumMDParameters = NumBefore + NewNumSpecial + NumAfter

        ' The upper bound is mvarNumMDParameters, so slots 1..N are filled and slot 0 stays
        ' unused. Example: NumBefore=3 and NumAfter=2 give N=10, with common items in 1-3, items
        ' 101-105 in 4-8, and CommonArray(4) and CommonArray(5) in 9 and 10.
        ReDim mvarMDParameters(mvarNumMDParameters)

        ' Capture the configuration of this element.

        ' First, copy the common items.
        For Ic = 1 To NumBefore
          mvarMDParameters(Ic) = CommonArray(Ic)
        Next

        ' These are the 5 new items.
        mvarMDParameters(NumBefore + 1) = jctctrlvlvlistItems.jctctrlvlvlistSpecialCondition
        mvarMDParameters(NumBefore + 2) = jctctrlvlvlistItems.jctctrlvlvlistValveType
        mvarMDParameters(NumBefore + 3) = jctctrlvlvlistItems.jctctrlvlvListControlSetting
        mvarMDParameters(NumBefore + 4) = jctctrlvlvlistItems.jctctrlvlvlistCloseType
        mvarMDParameters(NumBefore + 5) = jctctrlvlvlistItems.jctctrlvlvlistFullOpenLoss

        ' Copy the maindisplay-specific items...
        For idx = 1 To NumAfter
          ' CommonArray must hold NumBefore+NumAfter entries from index 1; the trailing entries
          ' move up five places to make room for the valve items.
          mvarMDParameters(NumBefore + NewNumSpecial + idx) = CommonArray(NumBefore + idx)
        Next
    End Sub
    ''' <summary>
    ''' Old numbers 106-119 map to reordered current items; for example, old 114 becomes 124
    ''' (OpenTransientData). Every other number passes through unchanged, including 101-105 and
    ''' common parameters below 100.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        'Map an old I4 parameter number to the current list item
        Select Case OldI4Param
            Case 106
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistOpenPct
            Case 107
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistPctValues
            Case 108
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistPctControl
            Case 109
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistTransientSpecialCondition
            Case 110
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistRepeatTransient
            Case 111
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistAbsoluteTime
            Case 112
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistFirstEvent
            Case 113
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistSecondEvent
            Case 114
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistOpenTransientData
            Case 115
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistCloseTransientData
            Case 116
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistFirstTransientData
            Case 117
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistDeltaPressureReopen
            Case 118
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistOverrideInfo
            Case 119
                ConvertI4MDParam = jctctrlvlvlistItems.jctctrlvlvlistAlwaysControl
            Case Else
                'The old and new items are the same
                ConvertI4MDParam = OldI4Param
        End Select

    End Function
    Public Function GetMaxControlValveRate(ByRef Jct As Integer, ByRef OpeningOrClosing As Integer, ByRef PercentCv As Single) As Single
        Dim Idx As Integer, tempMaxAllowedRate As Single

        ' PercentCv is ByRef, so when the caller passes a variable, clamping it to 0-100 also
        ' changes that variable.
        If PercentCv > 100.0 Then PercentCv = 100
        If PercentCv < 0 Then PercentCv = 0


        Dim JctV As CJctControlValve = JctObj(Jct).JControlValve
        GetMaxControlValveRate = 0.0#
        ' A value of 0 reads the closing-rate table and 1 reads the opening-rate table; any other
        ' value skips both and returns 0.
        Select Case OpeningOrClosing
            Case Is = 0
                For Idx = 1 To JctV.NumberofRateDataPoints
                    ' A band matches when FromRatePercent >= PercentCv >= ToRatePercent, so From
                    ' is the upper edge, and the first matching band wins. With bands 100-50 and
                    ' 50-0, a value of 50 takes band 1. If no band matches, the rate stays 0.
                    If (PercentCv <= JctV.FromRatePercent(Idx) And PercentCv >= JctV.ToRatePercent(Idx)) Then
                        tempMaxAllowedRate = JctV.MaxUserClosingRate(Idx)
                        Exit For
                    End If
                Next Idx
                ' For LossType 0 the stored rate is returned as is, and for LossType 7 it is
                ' passed through Kv_To_Cv. Any other loss type falls through and returns 0.
                Select Case JctV.LossType
                    Case Is = 0
                        GetMaxControlValveRate = tempMaxAllowedRate
                        Exit Function
                    Case Is = 7
                        GetMaxControlValveRate = Kv_To_Cv(tempMaxAllowedRate)
                        Exit Function
                End Select
            Case Is = 1
                For Idx = 1 To JctV.NumberofRateDataPoints
                    If (PercentCv <= JctV.FromRatePercent(Idx) And PercentCv >= JctV.ToRatePercent(Idx)) Then
                        tempMaxAllowedRate = JctV.MaxUserOpeningRate(Idx)
                        Exit For
                    End If
                Next Idx
                Select Case JctV.LossType
                    Case Is = 0
                        GetMaxControlValveRate = tempMaxAllowedRate
                        Exit Function
                    Case Is = 7
                        GetMaxControlValveRate = Kv_To_Cv(tempMaxAllowedRate)
                        Exit Function
                End Select
        End Select

        ' This point is reached only when no case returned early, so the result is still 0.
        JctV = Nothing
        Return GetMaxControlValveRate
    End Function

End Class
