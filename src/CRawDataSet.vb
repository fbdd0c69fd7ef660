Option Compare Text

Friend Class CRawDataSet

End Class
