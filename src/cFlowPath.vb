Option Compare Text

Friend Class cFlowPath

End Class
