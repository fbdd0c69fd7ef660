Option Compare Text

Imports CodeBase.UNITS

' The unit conversions every input and output goes through: the solver works in feet, psia,
' deg. R, lbm/sec and ft3/sec.
Public Class UnitsTests

    <Fact>
    Public Sub FactorsConvertBetweenUnitsOfAFamily()
        ' Dividing by 60 turns a per-minute volume into per-second, so this factor multiplies
        ' gal/min values into ft3/sec; the third argument is the number of decimal places
        ' compared.
        Assert.Equal(0.133680555556 / 60, GetConversionFactor(UnitTypeEnum.UnitType_VolumeFlow, "gal/min", "ft3/sec"), 9)
    End Sub

    <Fact>
    Public Sub ConvertToAndConvertFromAreInverse()
        Assert.Equal(3.28083989501, Convert_To_Feet("meters"), 9)
        ' The product is 1, so each Convert_From is the reciprocal of the matching Convert_To.
        Assert.Equal(1.0, Convert_To_Feet("meters") * Convert_From_Feet("meters"), 12)
        ' The hours and kW-hr pairs scale from their own base.
        Assert.Equal(1 / 60.0, Convert_To_hrs("minutes"), 12)
        ' Convert_From_hrs gives how many of the named unit make one hour, so minutes give 60.
        Assert.Equal(60.0, Convert_From_hrs("minutes"), 9)
        Assert.Equal(1 / 3600.0, Convert_To_kW_hr("kJ"), 12)
        Assert.Equal(3600.0, Convert_From_kW_hr("kJ"), 6)
    End Sub

    <Fact>
    Public Sub PressuresConvertWithGaugeUnitsRelativeToTheAmbient()
        ' No units stands for psia.
        Assert.Equal(14.503773773, ConvertPressure(100, "kPa"), 6)
        ' The third argument names the target units, so this reverses the line above, from psia to
        ' kPa.
        Assert.Equal(100.0, ConvertPressure(14.503773773, "", "kPa"), 6)
        ' Gauge units add the ambient pressure given.
        Assert.Equal(14.7, ConvertPressure(0, "psig", "psia", 14.7), 9)
        ' Subtracting the 14.7 ambient from 29.203773773 psia leaves 14.503773773 psi gauge, which
        ' is 100 kPa(g).
        Assert.Equal(100.0, ConvertPressure(14.7 + 14.503773773, "psia", "kPa(g)", 14.7), 6)

        ' Without one, the system's ambient pressure.
        Dim Old As Single = CodeBase.COMPDATA.SystemData.PAmbientPSIA
        ' PAmbientPSIA is shared program state, so Finally restores it even when an assertion
        ' fails.
        Try
            CodeBase.COMPDATA.SystemData.PAmbientPSIA = 12
            ' Without an ambient argument, 0 psig plus the system's 12 psia gives 12.
            Assert.Equal(12.0, ConvertPressure(0, "psig"), 6)
        Finally
            CodeBase.COMPDATA.SystemData.PAmbientPSIA = Old
        End Try
    End Sub

    <Fact>
    Public Sub OnlyGaugeUnitsAreNotAbsolute()
        Assert.False(IsPressAbsolute("psig"))
        Assert.False(IsPressAbsolute("kPa(g)"))
        Assert.True(IsPressAbsolute("psia"))
        Assert.True(IsPressAbsolute("bar"))
        ' Only gauge units return False, so differential and empty units count as absolute.
        Assert.True(IsPressAbsolute("psid"))
        Assert.True(IsPressAbsolute(""))
    End Sub

    <Fact>
    Public Sub TemperaturesConvertWithTheirOffsets()
        Assert.Equal(0.0, ConvertTemperature(32, "deg. F", "deg. C"), 9)
        ' No units stands for deg. R.
        Assert.Equal(491.67, ConvertTemperature(0, "deg. C"), 9)
        ' This reverses the line above: 491.67 deg. R is 32 deg. F.
        Assert.Equal(32.0, ConvertTemperature(491.67, "", "deg. F"), 9)
    End Sub

    <Fact>
    Public Sub DefaultUnitsFollowTheUnitSystem()
        Assert.Equal("psia", GetDefaultUnits(UnitTypeEnum.UnitType_Pressure, unitsystemEnum.unitsystemEnglish))
        Assert.Equal("kPa", GetDefaultUnits(UnitTypeEnum.UnitType_Pressure, unitsystemEnum.unitsystemSI))
        Assert.Equal("deg. F", GetDefaultUnits(UnitTypeEnum.UnitType_Temperature, unitsystemEnum.unitsystemEnglish))
        Assert.Equal("deg. C", GetDefaultUnits(UnitTypeEnum.UnitType_Temperature, unitsystemEnum.unitsystemSI))
        ' Any other system takes the SI defaults when the parameters say so.
        Dim Old As Boolean = CodeBase.COMPDATA.ParameterData.SIDefault
        Try
            CodeBase.COMPDATA.ParameterData.SIDefault = True
            Assert.Equal("m3/hr", GetDefaultUnits(UnitTypeEnum.UnitType_VolumeFlow, unitsystemEnum.unitsystemALL))
            CodeBase.COMPDATA.ParameterData.SIDefault = False
            Assert.Equal("gal/min", GetDefaultUnits(UnitTypeEnum.UnitType_VolumeFlow, unitsystemEnum.unitsystemALL))
        Finally
            ' SIDefault is shared program state, so it is restored whatever the asserts do.
            CodeBase.COMPDATA.ParameterData.SIDefault = Old
        End Try
        ' A unit type with no units gives the literal text "None", not an empty string.
        Assert.Equal("None", GetDefaultUnits(UnitTypeEnum.UnitTypeNone, unitsystemEnum.unitsystemEnglish))
    End Sub

End Class
