Option Compare Text

Friend Class CPipeType

End Class
