Option Compare Text

Friend Class CMSOutput

End Class
