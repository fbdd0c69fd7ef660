Option Compare Text

Partial Module CommonStrings

    ' The primary window whose time label is updated (OUTPUT.UpdateTimeLabelTooltip and
    ' UpdateTimeLabelSize): 3 the Output window, 5 the Visual Report.
    Public Enum TimeLabelTooltipEnum
        Rpt = 3
        VR = 5
    End Enum

    Public Enum TimeLabelTextEnum
        Rpt = 3
        VR = 5
    End Enum

End Module
