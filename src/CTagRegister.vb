Option Compare Text

Friend Class CTagRegister

End Class
