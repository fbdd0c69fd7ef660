Option Compare Text

' Why a control valve could not hold its setpoint, as the solver works it out.
Friend Enum CVFailedCause
    CVFailedNone = 0
    CVFailedInletAddPressureNeeded
    CVFailedInletBacklowPressureDrops
    CVFailedInletBacklowAddPressureNeeded
    CVFailedOutletAddPressureNeeded
    CVFailedOutletBackflowPressureDrops
    CVFailedOutletBackflowAddPressureNeeded
End Enum
