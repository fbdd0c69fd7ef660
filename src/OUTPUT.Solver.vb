Option Compare Text

Partial Module OUTPUT

    ' CFluid.IndependentVariableType: what the fluid's property data are tabulated against
    Public Enum IndVarEnum
        temperature_based = 0
        solids = 1
        solids_by_volume = 2
    End Enum

    ' The time formats ConvertTimeFormat reads: days/hours/minutes/seconds text, or a decimal
    ' number in TimeUnits.
    Public Class Objects
        Public Class Modeless
            Public Class FOSSIL
                Public Enum i_timeformat
                    TIMEFORMAT_STANDARD = 0
                    TIMEFORMAT_DECIMAL = 1
                End Enum
            End Class
        End Class
    End Class

    ' The units of a table's independent variable as the output lists them.
    Public Function ConvertXUnitString(ByVal XUnits As String) As String
        Return Trim(XUnits)
    End Function

End Module
