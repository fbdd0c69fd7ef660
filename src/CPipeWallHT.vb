Option Compare Text

Friend Class CPipeWallHT

End Class
