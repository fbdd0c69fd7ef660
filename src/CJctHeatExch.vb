Option Compare Text

Friend Class CJctHeatExch

End Class
