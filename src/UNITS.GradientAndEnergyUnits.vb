Option Compare Text

Partial Module UNITS

    ' Head gradient (Im, Jm): head lost per length of pipe.
    Public Sub Load_HeadGradient_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_LossGradient)
        If AddNone Then AddNoneUnit(Combo)
    End Sub

    ' Specific energy consumption: energy per volume pumped.
    Public Sub Load_SEC_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_SpecificEnergyConsumption)
        If AddNone Then AddNoneUnit(Combo)
    End Sub

End Module
