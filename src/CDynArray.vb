Option Compare Text

Friend Class CDynArray

End Class
