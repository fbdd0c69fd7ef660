Option Compare Text

Friend Class CAnnotation

End Class
