Option Compare Text

Friend Class CJctAreaChange

End Class
