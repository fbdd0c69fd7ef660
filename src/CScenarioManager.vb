Option Compare Text

Friend Class CScenarioManager

End Class
