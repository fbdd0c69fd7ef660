Option Compare Text

' The settings of a workspace annotation (AFTDiagramAnnotation.AFTAnnotation): how its image
' fills the annotation's box.
Friend Class CAnnotation

    Public ImageStretch As Boolean
    Public ImageKeepAspect As Boolean

End Class
