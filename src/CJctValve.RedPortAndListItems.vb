' Declares two enumerations on the class: public valve variants numbered implicitly from zero with
' an end marker, and private item codes numbered explicitly from 101 to 137.
Partial Friend Class CJctValve

#Region "Variables"
    ''' <summary>
    ''' Without explicit values, members number from zero in declaration order: GateValve_Type1 is
    ''' 0, BallValve is 15 and PlugValve_Type3 is 18, so inserting a member shifts every later
    ''' value.
    ''' </summary>
    Public Enum RedPortTypeEnum
        GateValve_Type1
        GateValve_Type2
        GlobeValve_Type1
        GlobeValve_Type2
        AngleValve_Type1
        AngleValve_Type2
        AngleValve_Type3
        LiftCheckValve_Type1
        LiftCheckValve_Type2
        StopCheckValve_Type1
        StopCheckValve_Type2
        StopCheckValve_Type3
        StopCheckValve_Type4
        StopCheckValve_Type5
        StopCheckValve_Type6
        BallValve
        PlugValve_Type1
        PlugValve_Type2
        PlugValve_Type3

        ''' <summary>
        ''' Equals 19, one past the last variant, so it also counts the variants; it must stay last
        ''' to keep that.
        ''' </summary>
        EndOflist
    End Enum

    ''' <summary>
    ''' Private, so these codes are visible only inside CJctValve and its partial files; the 37
    ''' values run from 101 to 137 with no gaps or duplicates.
    ''' </summary>
    Private Enum jctvalvelistItems
        jctvalvelistSpecialCondition = 101
        jctvalvelistLossType = 102
        jctvalvelistLossValue = 103
        jctvalvelistCurveParams = 104
        jctvalvelistLossConstants = 105
        jctvalvelistExitType = 106
        jctvalvelistExitPressure = 107
        jctvalvelistExitTemperature = 108
        jctvalvelistCdA = 109
        jctvalvelistBaseArea = 110
        jctvalvelistValveSource = 111
        jctvalvelistOptFlag = 112
        jctvalvelistOptConstraint = 113
        jctvalvelistLossMultipliers = 114
        jctvalvelistCostDBDesc = 115
        jctvalvelistFirstTransientData = 116
        jctvalvelistSecondTransientData = 117
        jctvalvelistPctValues = 118
        jctvalvelistTransientSpecialCondition = 119
        jctvalvelistRepeatTransient = 120
        jctvalvelistAbsoluteTime = 121
        jctvalvelistFirstEvent = 122
        jctvalvelistSecondEvent = 123
        jctvalvelistCvKvSource = 124
        jctvalvelistOpenPct = 125
        jctvalvelistOpenPctValue = 126
        jctvalvelistFD = 127
        jctvalvelistFL = 128
        jctvalvelistID = 129
        jctvalvelistXT = 130
        jctvalvelistGrove = 131
        jctvalvelistRedPort = 132
        jctvalvelistRefDensity = 133
        jctvalvelistDarby3KLossType = 134
        jctvalvelistLossValue2 = 135
        jctvalvelistLossValue3 = 136
        jctvalvelistEquivLengthLossType = 137
    End Enum
#End Region
End Class
