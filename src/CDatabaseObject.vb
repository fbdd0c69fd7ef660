Option Compare Text

Friend Class CDatabaseObject

End Class
