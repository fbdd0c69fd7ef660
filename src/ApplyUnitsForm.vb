Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Asks which kinds of units the output takes from the preferred units: LST_Units lists each
''' unit type with its preferred units, item data the unit type, all checked at first.
''' </summary>
Friend Class ApplyUnitsForm

    Public Sub LoadPreferredUnits()
        Dim UnitType As Integer
        Dim FamilyName As String
        LST_Units.BindStart()
        For UnitType = 0 To UBound(COMPDATA.ParameterData.PreferredUnits)
            FamilyName = GetUnitFamilyName(UnitType)
            If Len(FamilyName) > 0 And UnitsExist(COMPDATA.ParameterData.PreferredUnits(UnitType)) Then
                LST_Units.AFTListAdd(FamilyName & ": " & COMPDATA.ParameterData.PreferredUnits(UnitType), UnitType)
            End If
        Next UnitType
        LST_Units.BindEnd()
        For UnitType = 0 To LST_Units.Items.Count - 1
            LST_Units.SetItemChecked(UnitType, True)
        Next UnitType
    End Sub

End Class
