Option Compare Text

Friend Class CJctFlowKnown

End Class
