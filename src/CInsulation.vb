Option Compare Text

Friend Class CInsulation

End Class
