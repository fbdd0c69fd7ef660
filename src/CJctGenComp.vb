Option Compare Text

Friend Class CJctGenComp

End Class
