''' <summary>
''' Holds a named unit's description, unit system, status, source and conversion values; the
''' constructor defaults to multiplier 1, offset 0, status 1, no offset use, and "None" as the
''' alternate unit.
''' </summary>
Friend Class CUnitType
    Public Name As String
    Public Description As String
    Public UnitSystem As Integer
    Public Status As Integer
    Public Source As Integer
    Public ConvertMultiply As Single
    Public ConvertAdd As Single
    Public UsesOffset As Boolean
    Public IsAbsloute As Boolean
    Public AlternateUnit As String

    Private mvarSavedStatus As Integer

    Private Sub Class_Initialize_Renamed()
        Description = ""
        Status = 1
        Source = 0
        ConvertMultiply = 1
        ConvertAdd = 0
        UsesOffset = False
        IsAbsloute = False
        AlternateUnit = "None"
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


End Class
