Option Compare Text

' An insulation of the insulation database (COMPDATA.CustomInsulationObj); the files keep the
' list but read nothing of it yet.
Friend Class CInsulation

End Class
