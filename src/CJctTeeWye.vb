Option Compare Text

Friend Class CJctTeeWye

End Class
