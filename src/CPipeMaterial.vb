Option Compare Text

Friend Class CPipeMaterial

End Class
