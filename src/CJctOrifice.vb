Option Compare Text

Friend Class CJctOrifice

End Class
