Option Compare Text

Friend Class CCustomJct

End Class
