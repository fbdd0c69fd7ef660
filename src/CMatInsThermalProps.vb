Option Compare Text

Friend Class CMatInsThermalProps

End Class
