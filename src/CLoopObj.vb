Option Compare Text

Friend Class CLoopObj

End Class
