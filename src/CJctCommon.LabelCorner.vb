Option Compare Text

Partial Friend Class CJctCommon

    ' The corner of the icon the label is asked to go to when the label is next placed (a pasted
    ' junction asks for the upper right).
    Public RequestedLabelCorner As RelDirectionEnum

End Class
