Option Compare Text

Friend Class CPipeAddLoss

End Class
