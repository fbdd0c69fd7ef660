Option Compare Text

Friend Class CHTResistance

End Class
