Option Compare Text

Friend Class CRawDataManager

End Class
