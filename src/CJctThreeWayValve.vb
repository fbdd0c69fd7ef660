Option Compare Text

Friend Class CJctThreeWayValve

End Class
