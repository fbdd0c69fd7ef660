Option Compare Text

Friend Class CTransientOutput

End Class
