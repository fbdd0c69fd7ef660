Option Compare Text

Friend Class CAddLossCategory

End Class
