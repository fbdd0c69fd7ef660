Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' One family of units that measure the same thing (lengths, pressures, ...). UnitType(1 to
''' NumUnits) holds the units; a value in a unit times its ConvertMultiply, plus ConvertAdd, is
''' the value in BaseUnit. iUnitDefault(system) is the index of the default unit of a unit system.
''' </summary>
Friend Class CUnitFamily
    Public Name As String
    Public BaseUnit As String
    Public NumUnits As Integer
    Public UnitType() As CUnitType
    Public iUnitDefault(3) As Integer
    ' The factors in full precision: base = value * Multiply(i) + Offset(i).
    Public Multiply() As Double
    Public Offset() As Double

    Public Sub New()
        MyBase.New()
        Name = ""
        BaseUnit = ""
        NumUnits = 0
        ReDim UnitType(0)
        ReDim Multiply(0)
        ReDim Offset(0)
    End Sub

    ''' <summary>
    ''' Adds a unit and returns its index.
    ''' </summary>
    Public Function AddUnit(ByVal UnitName As String, ByVal Factor As Double, Optional ByVal AddValue As Double = 0, Optional ByVal IsAbsolute As Boolean = True, Optional ByVal System As Integer = 0) As Integer
        Dim NewUnit As New CUnitType
        NewUnit.Name = UnitName
        NewUnit.Description = UnitName
        NewUnit.ConvertMultiply = Factor
        NewUnit.ConvertAdd = AddValue
        NewUnit.UsesOffset = (AddValue <> 0) Or Not IsAbsolute
        NewUnit.IsAbsloute = IsAbsolute
        NewUnit.UnitSystem = System
        NumUnits = NumUnits + 1
        ReDim Preserve UnitType(NumUnits)
        ReDim Preserve Multiply(NumUnits)
        ReDim Preserve Offset(NumUnits)
        UnitType(NumUnits) = NewUnit
        Multiply(NumUnits) = Factor
        Offset(NumUnits) = AddValue
        Return NumUnits
    End Function

    ''' <summary>
    ''' Removes the unit at Index; the ones after it move up.
    ''' </summary>
    Public Sub RemoveUnit(ByVal Index As Integer)
        Dim i As Integer
        If Index < 1 Or Index > NumUnits Then Exit Sub
        For i = Index To NumUnits - 1
            UnitType(i) = UnitType(i + 1)
            Multiply(i) = Multiply(i + 1)
            Offset(i) = Offset(i + 1)
        Next i
        NumUnits = NumUnits - 1
        ReDim Preserve UnitType(NumUnits)
        ReDim Preserve Multiply(NumUnits)
        ReDim Preserve Offset(NumUnits)
    End Sub

    ''' <summary>
    ''' The index of the unit with this name (case ignored), or 0.
    ''' </summary>
    Public Function UnitIndex(ByVal UnitName As String) As Integer
        Dim i As Integer
        If UnitName Is Nothing Then Return 0
        UnitName = Trim(UnitName)
        For i = 1 To NumUnits
            If UnitType(i).Name = UnitName Then Return i
        Next i
        Return 0
    End Function

End Class
