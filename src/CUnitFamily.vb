Option Compare Text

Friend Class CUnitFamily

End Class
