Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctControlValve

    ''' <summary>
    ''' The control valve's Model Data parameters, numbered as the rows of its property list.
    ''' </summary>
    Public Enum JctTypeParams
        ''' <summary>
        ''' Values begin at 101 rather than 0, so a default JctTypeParams value of zero matches no
        ''' member.
        ''' </summary>
        SPECIAL_CONDITION = 101
        VALVETYPE = 102
        CONTROLVALUE = 103
        FAILURETYPE = 104
        LOSSTYPE = 105
        ID = 106
        OPEN_DATA_EXISTS = 107
        STAGNATION = 108
        ''' <summary>
        ''' Numbers jump from 108 to 120 here, and later skip 127 and 133 to 139, so code that steps
        ''' through them must allow for the gaps.
        ''' </summary>
        FIRSTTRANSIENT = 120
        SECONDTRANSIENT = 121
        THIRDTRANSIENT = 122
        SS_DATA_VARIES = 123
        PCT_DEPENDENT = 124
        PCT_ALWAYS_DEPENDENT = 125
        TRANSIENT_EXCEPTION = 126
        REPEAT_TRANSIENT = 128
        ABSOLUTE_TIME = 129
        FIRST_EVENT = 130
        SECOND_EVENT = 131
        ALWAYSCONTROL = 132
        OPTIMIZEFLAG = 140
        VALVELIST = 141
        CONSTRAINT_NAME = 142
    End Enum

End Class
