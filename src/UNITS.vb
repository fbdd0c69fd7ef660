Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Units of measure. UnitFamily(0 to MaxUnitFamily) holds the unit families; the family index is
''' also the unit type of a parameter and the index of its preferred units
''' (COMPDATA.ParameterData.PreferredUnits). The solver works in the base units: feet, psia,
''' deg. R, lbm/sec, ft3/sec, seconds, ...
''' </summary>
Module UNITS

    ''' <summary>
    ''' The values index iUnitDefault on each family. SetUpUnitArray gives English (1) and SI (2)
    ''' their own defaults and copies the English default index into ALL (0) and UserDefined (3).
    ''' </summary>
    Public Enum unitsystemEnum
        unitsystemALL = 0
        unitsystemEnglish = 1
        unitsystemSI = 2
        unitsystemUserDefined = 3
    End Enum

    ''' <summary>
    ''' Each value is the index of a family in UnitFamily, so several names share a value and point
    ''' at one family. UnitType_VolumeFlowAcc = 2 reaches the Volume family, not VolumeTime (4). The
    ''' negative members make GetFamily return Nothing, so conversions for them fall back to a
    ''' factor of 1.
    ''' </summary>
    Public Enum UnitTypeEnum
        UnitTypeNone = -1
        NoConvert = -1
        UnitType_Length = 0
        UnitType_Area = 1
        UnitType_Volume = 2
        UnitType_Velocity = 3
        UnitType_VolumeFlow = 4
        UnitType_MassFlow = 5
        UnitType_Pressure = 6
        UnitPressure = 6
        StandardPressure = 6
        GaugePressure = 6
        UnitType_Temperature = 7
        Temperature = 7
        UnitType_Density = 8
        UnitType_Viscosity = 9
        UnitType_Diameter = 10
        UnitType_PressureLoss = 11
        StandardDeltaPressure = 11
        UnitType_PressureAbsolute = 12
        UnitType_PressureGradient = 13
        UnitType_Force = 14
        UnitType_Conductivity = 15
        UnitType_SpecificHeat = 16
        UnitType_HeatTransferCoeff = 17
        UnitType_HeatFlux = 18
        UnitType_Consistency = 19
        UnitType_Cost = 20
        UnitType_Power = 21
        UnitType_HeatRate = 21
        UnitType_Percent = 22
        UnitType_SpecificEnergy = 23
        UnitType_Time = 24
        unitTypeTime = 24
        UnitType_Energy = 25
        UnitType_PowerAcc = 25
        UnitType_DeltaTemperature = 26
        UnitType_LossGradient = 27
        UnitType_Mass = 28
        UnitType_MassFlowAcc = 28
        UnitType_SpecVolume = 29
        UnitType_Resistance = 30
        UnitType_Angle = 31
        UnitType_RotationalSpeed = 32
        ''' <summary>
        ''' This member shares value 2 with UnitType_Volume, so its units are volumes (feet3, gal,
        ''' ...) and not volume-per-time rates.
        ''' </summary>
        UnitType_VolumeFlowAcc = 2
        UnitType_SpecificEnergyConsumption = 33
        UnitType_ServiceLife = 35
    End Enum

    ''' <summary>
    ''' Only some families have a name here. The numbers must match the family indexes set in
    ''' SetUpUnitArray, for example Monetary = 20 and Time = 24.
    ''' </summary>
    Public Enum UnitFamilyEnum
        Length = 0
        Area = 1
        Volume = 2
        Velocity = 3
        VolumeTime = 4
        MassTime = 5
        ufPressure = 6
        unitfamilyTEMPERATURE = 7
        Density = 8
        Viscosity = 9
        JctLoss2Family = 11
        Monetary = 20
        Percent = 22
        Time = 24
    End Enum

    ' Preferred units of a pump's pressure rise: head, or pressure difference.
    Public Enum unitsystem
        ''' <summary>
        ''' The values are family indexes: 0 is the Length family (a head) and 11 is the Pressure
        ''' Difference family.
        ''' </summary>
        ugpm = 0
        upsi = 11
    End Enum

    ''' <summary>
    ''' These equal the indexes of the Pressure (6) and Volumetric Flow (4) families built in
    ''' SetUpUnitArray.
    ''' </summary>
    Public Const PRESSURE_UNITS As Integer = 6
    Public Const VOLUME_FLOW_UNITS As Integer = 4

    ''' <summary>
    ''' UnitFamily holds 41 entries, 0 to 40. Indexes 36 to 40 are filled with one-unit "No Units"
    ''' families, so any index in range finds a family object.
    ''' </summary>
    Public Const MaxUnitFamily As Integer = 40

    ''' <summary>
    ''' The array stays Nothing until SetUpUnitArray runs. CheckUnitArray tests for Nothing, so the
    ''' first conversion or lookup builds the families on demand.
    ''' </summary>
    Public UnitFamily() As CUnitFamily

    ''' <summary>
    ''' These shared factors keep related families consistent. For example, "bar" is PSI_PER_KPA *
    ''' 100 = 14.5038 psi in both the pressure and the pressure-difference families.
    ''' </summary>
    Private Const PSIA_PER_ATM As Double = 14.6959487755
    Private Const FT_PER_M As Double = 3.28083989501
    Private Const FT3_PER_M3 As Double = 35.3146667215
    Private Const FT3_PER_GAL As Double = 0.133680555556
    Private Const FT3_PER_BBL As Double = 5.61458333333
    Private Const LBM_PER_KG As Double = 2.20462262185
    Private Const PSI_PER_KPA As Double = 0.145037737730
    Private Const BTU_PER_KJ As Double = 0.947817120313

#Region " Unit families "

    ''' <summary>
    ''' Builds the unit families. Called at start-up; the conversions call it when it has not run.
    ''' </summary>
    Public Sub SetUpUnitArray()
        Dim i As Integer
        Dim F As CUnitFamily
        ' ReDim discards any earlier families, so a second call rebuilds everything. Status
        ' changes and units removed or added since the last build are lost.
        ReDim UnitFamily(MaxUnitFamily)
        For i = 0 To MaxUnitFamily
            UnitFamily(i) = New CUnitFamily
        Next i

        ' Every unit's factor is the number of base units in one of that unit. One meter is
        ' FT_PER_M = 3.28084 feet, and one mm is 3.28084 / 1000 = 0.00328 feet.
        F = NewFamily(0, "Length Units", "feet", "feet", "meters")
        F.AddUnit("feet", 1) : F.AddUnit("inches", 1 / 12) : F.AddUnit("miles", 5280)
        F.AddUnit("meters", FT_PER_M) : F.AddUnit("cm", FT_PER_M / 100) : F.AddUnit("mm", FT_PER_M / 1000)
        F.AddUnit("km", FT_PER_M * 1000) : F.AddUnit("microns", FT_PER_M / 1000000.0)

        ' The base is square feet. meters2 is FT_PER_M ^ 2 = 10.7639 ft2, and cm2 is that divided
        ' by 10,000, which is 0.00107639 ft2.
        F = NewFamily(1, "Area Units", "feet2", "inches2", "cm2")
        F.AddUnit("feet2", 1) : F.AddUnit("inches2", 1 / 144)
        F.AddUnit("meters2", FT_PER_M ^ 2) : F.AddUnit("cm2", FT_PER_M ^ 2 / 10000.0) : F.AddUnit("mm2", FT_PER_M ^ 2 / 1000000.0)

        ' The base is cubic feet. A liter is FT3_PER_M3 / 1000 = 0.0353147 ft3, and a barrel is
        ' FT3_PER_BBL = 5.6146 ft3.
        F = NewFamily(2, "Volume Units", "feet3", "feet3", "meters3")
        F.AddUnit("feet3", 1) : F.AddUnit("inches3", 1 / 1728) : F.AddUnit("gal", FT3_PER_GAL) : F.AddUnit("barrels", FT3_PER_BBL)
        F.AddUnit("meters3", FT3_PER_M3) : F.AddUnit("liters", FT3_PER_M3 / 1000) : F.AddUnit("cm3", FT3_PER_M3 / 1000000.0)

        F = NewFamily(3, "Velocity Units", "ft/sec", "ft/sec", "meters/sec")
        F.AddUnit("ft/sec", 1) : F.AddUnit("ft/min", 1 / 60) : F.AddUnit("ft/hr", 1 / 3600) : F.AddUnit("inches/sec", 1 / 12)
        F.AddUnit("miles/hr", 5280 / 3600) : F.AddUnit("meters/sec", FT_PER_M) : F.AddUnit("meters/min", FT_PER_M / 60)
        F.AddUnit("km/hr", FT_PER_M * 1000 / 3600)

        ' The base is ft3/sec. Each rate unit is a volume factor divided by seconds per time step;
        ' gal/min is 0.133680555556 / 60 = 0.00222801 ft3/sec.
        F = NewFamily(4, "Volumetric Flow Units", "ft3/sec", "gal/min", "m3/hr")
        F.AddUnit("ft3/sec", 1) : F.AddUnit("ft3/min", 1 / 60) : F.AddUnit("ft3/hr", 1 / 3600) : F.AddUnit("ft3/day", 1 / 86400)
        F.AddUnit("gal/sec", FT3_PER_GAL) : F.AddUnit("gal/min", FT3_PER_GAL / 60) : F.AddUnit("gal/hr", FT3_PER_GAL / 3600)
        F.AddUnit("gal/day", FT3_PER_GAL / 86400) : F.AddUnit("barrels/day", FT3_PER_BBL / 86400)
        F.AddUnit("m3/sec", FT3_PER_M3) : F.AddUnit("m3/min", FT3_PER_M3 / 60) : F.AddUnit("m3/hr", FT3_PER_M3 / 3600)
        F.AddUnit("m3/day", FT3_PER_M3 / 86400) : F.AddUnit("liters/sec", FT3_PER_M3 / 1000)
        F.AddUnit("liters/min", FT3_PER_M3 / 60000) : F.AddUnit("liters/hr", FT3_PER_M3 / 3600000)

        ' The base is lbm/sec. tonne/hr is 2.20462 * 1000 / 3600 = 0.612395 lbm/sec.
        F = NewFamily(5, "Mass Flow Units", "lbm/sec", "lbm/sec", "kg/sec")
        F.AddUnit("lbm/sec", 1) : F.AddUnit("lbm/min", 1 / 60) : F.AddUnit("lbm/hr", 1 / 3600) : F.AddUnit("lbm/day", 1 / 86400)
        F.AddUnit("kg/sec", LBM_PER_KG) : F.AddUnit("kg/min", LBM_PER_KG / 60) : F.AddUnit("kg/hr", LBM_PER_KG / 3600)
        F.AddUnit("kg/day", LBM_PER_KG / 86400) : F.AddUnit("tonne/hr", LBM_PER_KG * 1000 / 3600)

        ' Gauge units add the ambient pressure (ConvertPressure).
        F = NewFamily(6, "Pressure Units", "psia", "psia", "kPa")
        ' The gauge-capable pressure family. Family 12 is built by the same routine with WithGauge
        ' False, so the two share every absolute unit and its factor.
        AddPressureUnits(F, True)

        ' The base is deg. R: deg. F + 459.67, deg. C * 1.8 + 491.67, deg. K * 1.8.
        F = NewFamily(7, "Temperature Units", "deg. R", "deg. F", "deg. C")
        ' The third argument is the offset that ConvertTemperature adds after scaling. For 32 deg.
        ' F: 32 * 1 + 459.67 = 491.67 deg. R. Back to deg. C: (491.67 - 491.67) / 1.8 = 0.
        F.AddUnit("deg. F", 1, 459.67) : F.AddUnit("deg. C", 1.8, 491.67) : F.AddUnit("deg. R", 1) : F.AddUnit("deg. K", 1.8)

        F = NewFamily(8, "Density Units", "lbm/ft3", "lbm/ft3", "kg/m3")
        ' Density factors are mass factor over volume factor. kg/m3 is 2.20462 / 35.3147 =
        ' 0.062428 lbm/ft3.
        F.AddUnit("lbm/ft3", 1) : F.AddUnit("lbm/in3", 1728) : F.AddUnit("lbm/gal", 1 / FT3_PER_GAL)
        F.AddUnit("slug/ft3", 32.174048556) : F.AddUnit("kg/m3", LBM_PER_KG / FT3_PER_M3)
        F.AddUnit("g/cm3", LBM_PER_KG * 1000 / FT3_PER_M3) : F.AddUnit("kg/liter", LBM_PER_KG * 1000 / FT3_PER_M3)

        ' Family 19 is built by the same AddViscosityUnits call, so viscosity and consistency
        ' accept identical unit names and factors.
        F = NewFamily(9, "Viscosity Units", "lbm/sec-ft", "cP", "cP")
        AddViscosityUnits(F)

        ' It uses the same feet base as family 0 but lists inches first. Because family 0 also has
        ' "feet", "mm", "cm" and "meters", a lookup by name alone (GetUnitFamilyIndexFromUnitName)
        ' finds family 0 first.
        F = NewFamily(10, "Diameter Units", "feet", "inches", "mm")
        F.AddUnit("inches", 1 / 12) : F.AddUnit("feet", 1) : F.AddUnit("mm", FT_PER_M / 1000) : F.AddUnit("cm", FT_PER_M / 100)
        F.AddUnit("meters", FT_PER_M)

        ' The difference units have no gauge variants and no offsets. Their factors match the
        ' pressure family, so 1 kPa is 0.145038 psid in both.
        F = NewFamily(11, "Pressure Difference Units", "psid", "psid", "kPa")
        F.AddUnit("psid", 1) : F.AddUnit("lbf/ft2", 1 / 144) : F.AddUnit("bar", PSI_PER_KPA * 100) : F.AddUnit("atm", PSIA_PER_ATM)
        F.AddUnit("Pa", PSI_PER_KPA / 1000) : F.AddUnit("kPa", PSI_PER_KPA) : F.AddUnit("MPa", PSI_PER_KPA * 1000)
        F.AddUnit("kg/cm2", 14.2233433071) : F.AddUnit("mm Hg", 0.0193367747) : F.AddUnit("inches Hg", 0.491154147)
        F.AddUnit("inches H2O", 0.0361263)

        F = NewFamily(12, "Absolute Pressure Units", "psia", "psia", "kPa")
        ' WithGauge False leaves out psig, barG, kPa(g), MPa(g) and kg/cm2(g).
        AddPressureUnits(F, False)

        ' The base is psi/ft. kPa/m is 0.145038 / 3.28084 = 0.044208 psi/ft, with the length
        ' factor dividing because it sits in the denominator.
        F = NewFamily(13, "Pressure Gradient Units", "psi/ft", "psi/ft", "kPa/m")
        F.AddUnit("psi/ft", 1) : F.AddUnit("psi/100 ft", 0.01) : F.AddUnit("psi/mile", 1 / 5280)
        F.AddUnit("kPa/m", PSI_PER_KPA / FT_PER_M) : F.AddUnit("bar/km", PSI_PER_KPA * 100 / (FT_PER_M * 1000))
        F.AddUnit("Pa/m", PSI_PER_KPA / 1000 / FT_PER_M)

        ' The base is lbf. kN is 1000 times the N factor, 224.809 lbf.
        F = NewFamily(14, "Force Units", "lbf", "lbf", "N")
        F.AddUnit("lbf", 1) : F.AddUnit("kip", 1000) : F.AddUnit("N", 0.224808943) : F.AddUnit("kN", 224.808943)

        F = NewFamily(15, "Thermal Conductivity Units", "Btu/hr-ft-R", "Btu/hr-ft-R", "W/m-K")
        F.AddUnit("Btu/hr-ft-R", 1) : F.AddUnit("W/m-K", 0.577789317)

        F = NewFamily(16, "Specific Heat Units", "Btu/lbm-R", "Btu/lbm-R", "kJ/kg-K")
        F.AddUnit("Btu/lbm-R", 1) : F.AddUnit("kJ/kg-K", 0.238845897) : F.AddUnit("J/kg-K", 0.000238845897)

        F = NewFamily(17, "Heat Transfer Coefficient Units", "Btu/hr-ft2-R", "Btu/hr-ft2-R", "W/m2-K")
        F.AddUnit("Btu/hr-ft2-R", 1) : F.AddUnit("W/m2-K", 0.176110184)

        F = NewFamily(18, "Heat Flux Units", "Btu/s-ft2", "Btu/hr-ft2", "W/m2")
        ' The base is Btu per second. Btu/hr is 1/3600 of it, and kW/m2 is 1000 times W/m2.
        F.AddUnit("Btu/s-ft2", 1) : F.AddUnit("Btu/hr-ft2", 1 / 3600) : F.AddUnit("W/m2", 0.0000880550918)
        F.AddUnit("kW/m2", 0.0880550918)

        F = NewFamily(19, "Consistency Units", "lbm/sec-ft", "lbm/sec-ft", "Pa-sec")
        AddViscosityUnits(F)

        F = NewFamily(20, "Monetary Units", "U.S. Dollars", "U.S. Dollars", "U.S. Dollars")
        ' The factors are plain multiples of one dollar, so 2.5 Thousand U.S. Dollars becomes
        ' 2,500 base units.
        F.AddUnit("U.S. Dollars", 1) : F.AddUnit("Thousand U.S. Dollars", 1000) : F.AddUnit("Million U.S. Dollars", 1000000.0)

        F = NewFamily(21, "Power Units", "Btu/s", "hp", "kW")
        ' The base is Btu/s. kW is BTU_PER_KJ = 0.9478 Btu/s, since one kW is one kJ per second.
        F.AddUnit("Btu/s", 1) : F.AddUnit("Btu/min", 1 / 60) : F.AddUnit("Btu/hr", 1 / 3600) : F.AddUnit("hp", 0.706787)
        F.AddUnit("ft-lbf/sec", 1 / 778.169262) : F.AddUnit("W", BTU_PER_KJ / 1000) : F.AddUnit("kW", BTU_PER_KJ)
        F.AddUnit("MW", BTU_PER_KJ * 1000)

        ' The base unit is Fraction, so 50 Percent converts to 50 * 0.01 = 0.5.
        F = NewFamily(22, "Percent Units", "Fraction", "Percent", "Percent")
        F.AddUnit("Percent", 0.01) : F.AddUnit("Fraction", 1)

        F = NewFamily(23, "Specific Energy Units", "Btu/lbm", "Btu/lbm", "kJ/kg")
        ' The base is Btu/lbm. kJ/kg is 0.947817 / 2.20462 = 0.429923 Btu/lbm.
        F.AddUnit("Btu/lbm", 1) : F.AddUnit("kJ/kg", BTU_PER_KJ / LBM_PER_KG) : F.AddUnit("J/kg", BTU_PER_KJ / LBM_PER_KG / 1000)

        F = NewFamily(24, "Time Units", "seconds", "seconds", "seconds")
        ' The time family and family 35 both come from AddTimeUnits, so they differ only in their
        ' English and SI default names.
        AddTimeUnits(F)

        ' The base is Btu. kW-hr is 0.947817 * 3600 = 3412.14 Btu, which Convert_To_kW_hr and
        ' Convert_From_kW_hr divide by.
        F = NewFamily(25, "Energy Units", "Btu", "kW-hr", "kW-hr")
        F.AddUnit("Btu", 1) : F.AddUnit("kW-hr", BTU_PER_KJ * 3600) : F.AddUnit("kJ", BTU_PER_KJ)
        F.AddUnit("MJ", BTU_PER_KJ * 1000) : F.AddUnit("hp-hr", 0.706787 * 3600)

        ' Differences of temperature: no offsets.
        F = NewFamily(26, "Temperature Difference Units", "deg. R", "deg. F", "deg. C")
        ' The names match family 7, so a name-only lookup resolves "deg. F" to the offset
        ' temperature family, not to this one.
        F.AddUnit("deg. F", 1) : F.AddUnit("deg. C", 1.8) : F.AddUnit("deg. R", 1) : F.AddUnit("deg. K", 1.8)

        ' The ratios have no dimension, so the meter and foot forms share factors: meters/100
        ' meters and feet/100 feet are both 0.01.
        F = NewFamily(27, "Loss Gradient Units", "feet/feet", "feet/100 feet", "meters/100 meters")
        F.AddUnit("feet/feet", 1) : F.AddUnit("feet/100 feet", 0.01) : F.AddUnit("feet/mile", 1 / 5280)
        F.AddUnit("meters/meters", 1) : F.AddUnit("meters/100 meters", 0.01) : F.AddUnit("meters/km", 0.001)

        F = NewFamily(28, "Mass Units", "lbm", "lbm", "kg")
        ' "ton" is 2000 lbm, while "tonne" is 1000 kg, or 2204.62 lbm.
        F.AddUnit("lbm", 1) : F.AddUnit("kg", LBM_PER_KG) : F.AddUnit("tonne", LBM_PER_KG * 1000) : F.AddUnit("ton", 2000)

        F = NewFamily(29, "Specific Volume Units", "ft3/lbm", "ft3/lbm", "m3/kg")
        ' m3/kg is FT3_PER_M3 / LBM_PER_KG = 16.0185 ft3/lbm.
        F.AddUnit("ft3/lbm", 1) : F.AddUnit("m3/kg", FT3_PER_M3 / LBM_PER_KG)

        ' Resistance R in head = R * Q^2.
        F = NewFamily(30, "Resistance Units", "s2/ft5", "s2/ft5", "s2/m5")
        ' With head in meters equal to R times Q in m3/s squared, head in feet is FT_PER_M * R *
        ' (Q_ft3 / FT3_PER_M3) ^ 2. That gives the factor 3.28084 / 35.3147 ^ 2 = 0.0026307.
        F.AddUnit("s2/ft5", 1) : F.AddUnit("s2/m5", FT_PER_M / FT3_PER_M3 ^ 2)

        F = NewFamily(31, "Angle Units", "degrees", "degrees", "degrees")
        ' One radian is 180 / pi = 57.2958 degrees.
        F.AddUnit("degrees", 1) : F.AddUnit("radians", 180 / Math.PI)

        F = NewFamily(32, "Rotational Speed Units", "RPM", "RPM", "RPM")
        ' One rad/sec is 60 / (2 * pi) = 9.5493 RPM.
        F.AddUnit("RPM", 1) : F.AddUnit("rad/sec", 60 / (2 * Math.PI))

        F = NewFamily(33, "Specific Energy Consumption Units", "kW-hr/ft3", "kW-hr/gal", "kW-hr/m3")
        ' The base is kW-hr per ft3. The volume factor divides because volume is in the
        ' denominator, so kW-hr/gal is 1 / 0.13368 = 7.48052 base units.
        F.AddUnit("kW-hr/ft3", 1) : F.AddUnit("kW-hr/gal", 1 / FT3_PER_GAL) : F.AddUnit("kW-hr/m3", 1 / FT3_PER_M3)

        F = NewFamily(34, "Cost per Energy Units", "U.S. Dollars/kW-hr", "U.S. Dollars/kW-hr", "U.S. Dollars/kW-hr")
        ' This family has a single unit, so every default name and the base resolve to it.
        F.AddUnit("U.S. Dollars/kW-hr", 1)

        ' It shares the seconds base with family 24, but its English and SI defaults are years,
        ' which AddTimeUnits defines as 365 days.
        F = NewFamily(35, "Service Life Units", "seconds", "years", "years")
        AddTimeUnits(F)

        ' The spare indexes get a lone "None" unit with factor 1. Because of that, FindUnit with
        ' SearchAll can resolve the name "None" in family 36.
        For i = 36 To MaxUnitFamily
            F = NewFamily(i, "No Units", "None", "None", "None")
            F.AddUnit("None", 1)
        Next i

        ' The default unit of each system, by its index in the family.
        For i = 0 To MaxUnitFamily
            F = UnitFamily(i)
            F.iUnitDefault(unitsystemEnum.unitsystemEnglish) = F.UnitIndex(mDefaultNames(i, 0))
            F.iUnitDefault(unitsystemEnum.unitsystemSI) = F.UnitIndex(mDefaultNames(i, 1))
            ' iUnitDefault for ALL and UserDefined always copies the English index.
            ' GetDefaultUnits does not read iUnitDefault; it picks names from mDefaultNames.
            F.iUnitDefault(unitsystemEnum.unitsystemALL) = F.iUnitDefault(unitsystemEnum.unitsystemEnglish)
            F.iUnitDefault(unitsystemEnum.unitsystemUserDefined) = F.iUnitDefault(unitsystemEnum.unitsystemEnglish)
        Next i
    End Sub

    ''' <summary>
    ''' The family object must already exist in UnitFamily(Index), since SetUpUnitArray creates all
    ''' of them first. It sets only the name, base and default names, and leaves adding units to the
    ''' caller.
    ''' </summary>
    Private Function NewFamily(ByVal Index As Integer, ByVal Name As String, ByVal BaseUnit As String, ByVal EnglishDefault As String, ByVal SIDefault As String) As CUnitFamily
        Dim F As CUnitFamily = UnitFamily(Index)
        F.Name = Name
        F.BaseUnit = BaseUnit
        ' Column 0 holds the English default name and column 1 the SI one. GetDefaultUnits returns
        ' these strings directly.
        mDefaultNames(Index, 0) = EnglishDefault
        mDefaultNames(Index, 1) = SIDefault
        Return F
    End Function

    ' The English and SI default unit names of each family (index 0 and 1).
    Private mDefaultNames(MaxUnitFamily, 1) As String

    ''' <summary>
    ''' Each gauge unit is added right after its absolute twin with the same factor and the extra
    ''' arguments 0 and False. ConvertPressure then applies the ambient shift to units whose
    ''' IsAbsloute is false.
    ''' </summary>
    Private Sub AddPressureUnits(ByVal F As CUnitFamily, ByVal WithGauge As Boolean)
        F.AddUnit("psia", 1)
        If WithGauge Then F.AddUnit("psig", 1, 0, False)
        F.AddUnit("lbf/ft2", 1 / 144)
        F.AddUnit("bar", PSI_PER_KPA * 100)
        If WithGauge Then F.AddUnit("barG", PSI_PER_KPA * 100, 0, False)
        F.AddUnit("atm", PSIA_PER_ATM)
        F.AddUnit("Pa", PSI_PER_KPA / 1000)
        F.AddUnit("kPa", PSI_PER_KPA)
        If WithGauge Then F.AddUnit("kPa(g)", PSI_PER_KPA, 0, False)
        F.AddUnit("MPa", PSI_PER_KPA * 1000)
        If WithGauge Then F.AddUnit("MPa(g)", PSI_PER_KPA * 1000, 0, False)
        F.AddUnit("kg/cm2", 14.2233433071)
        If WithGauge Then F.AddUnit("kg/cm2(g)", 14.2233433071, 0, False)
        F.AddUnit("mm Hg", 0.0193367747)
        F.AddUnit("inches Hg", 0.491154147)
    End Sub

    ''' <summary>
    ''' The base is lbm/sec-ft. cP is 2.20462 / 3.28084 / 1000 = 0.000671969 lbm/sec-ft, and
    ''' "lbm/s-ft" is a second spelling of the base unit.
    ''' </summary>
    Private Sub AddViscosityUnits(ByVal F As CUnitFamily)
        F.AddUnit("lbm/sec-ft", 1) : F.AddUnit("lbm/s-ft", 1) : F.AddUnit("lbm/hr-ft", 1 / 3600)
        F.AddUnit("lbf-sec/ft2", 32.174048556) : F.AddUnit("cP", LBM_PER_KG / FT_PER_M / 1000)
        F.AddUnit("P", LBM_PER_KG / FT_PER_M / 10) : F.AddUnit("Pa-sec", LBM_PER_KG / FT_PER_M)
        F.AddUnit("kg/sec-m", LBM_PER_KG / FT_PER_M)
    End Sub

    ''' <summary>
    ''' Both time families use these factors in seconds. years is 365 * 86400 = 31,536,000 s.
    ''' </summary>
    Private Sub AddTimeUnits(ByVal F As CUnitFamily)
        F.AddUnit("seconds", 1) : F.AddUnit("ms", 0.001) : F.AddUnit("minutes", 60) : F.AddUnit("hours", 3600)
        F.AddUnit("days", 86400) : F.AddUnit("years", 31536000)
    End Sub

    ''' <summary>
    ''' Every public lookup goes through this check, so callers need not call SetUpUnitArray first.
    ''' Only a Nothing array triggers a build.
    ''' </summary>
    Private Sub CheckUnitArray()
        If UnitFamily Is Nothing Then SetUpUnitArray()
    End Sub

    ' The family of the given type, or Nothing for a type with no units.
    Private Function GetFamily(ByVal UnitType As Integer) As CUnitFamily
        ' Index -1 (UnitTypeNone, NoConvert) and anything above 40 return Nothing. Callers then
        ' fall back to a factor of 1, an empty name or 0.
        CheckUnitArray()
        If UnitType < 0 Or UnitType > MaxUnitFamily Then Return Nothing
        Return UnitFamily(UnitType)
    End Function

    ''' <summary>
    ''' Finds the unit with this name: first in the given family, then in any family. False when
    ''' no family has it (e.g. "None").
    ''' </summary>
    Private Function FindUnit(ByVal UnitName As String, ByVal UnitType As Integer, ByRef Family As CUnitFamily, ByRef Index As Integer, Optional ByVal SearchAll As Boolean = True) As Boolean
        ' An index above 0 means the unit was found, since unit positions start at 1. If the name
        ' is not in the given family and SearchAll is on, the first family in index order that has
        ' it wins, and Family and Index describe that family.
        Dim i As Integer
        CheckUnitArray()
        Family = GetFamily(UnitType)
        If Family IsNot Nothing Then
            Index = Family.UnitIndex(UnitName)
            If Index > 0 Then Return True
        End If
        ' The pressure and temperature routines turn SearchAll off, so a name from another family,
        ' such as "feet", fails there instead of picking up a length factor.
        If Not SearchAll Then
            Family = Nothing
            Index = 0
            Return False
        End If
        For i = 0 To MaxUnitFamily
            Family = UnitFamily(i)
            Index = Family.UnitIndex(UnitName)
            If Index > 0 Then Return True
        Next i
        Family = Nothing
        Index = 0
        Return False
    End Function

    ' Value in base units per unit, 1 for an unknown unit.
    Private Function FactorToBase(ByVal UnitName As String, ByVal UnitType As Integer) As Double
        ' Because unknown names and zero factors both give 1, a conversion with such a unit passes
        ' the value through unchanged.
        Dim F As CUnitFamily = Nothing
        Dim j As Integer
        If Not FindUnit(UnitName, UnitType, F, j) Then Return 1
        If F.Multiply(j) = 0 Then Return 1
        Return F.Multiply(j)
    End Function

    ''' <summary>
    ''' This returns an empty string for types outside 0 to 40.
    ''' </summary>
    Public Function GetUnitFamilyName(ByVal UnitType As Integer) As String
        Dim F As CUnitFamily = GetFamily(UnitType)
        If F Is Nothing Then Return ""
        Return F.Name
    End Function

    ''' <summary>
    ''' The first family that has a unit of this name, or -1.
    ''' </summary>
    Public Function GetUnitFamilyIndexFromUnitName(ByVal UnitName As String) As Integer
        ' Shared names resolve to the lowest family index: "feet" gives 0, not 10; "kPa" gives 6,
        ' not 11 or 12; "deg. F" gives 7, not 26.
        Dim i As Integer
        CheckUnitArray()
        For i = 0 To MaxUnitFamily
            If UnitFamily(i).UnitIndex(UnitName) > 0 Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' This checks only the given family, with no fallback search, so "psig" is in type 6 but not
    ''' in type 12.
    ''' </summary>
    Public Function IsUnitsInFamily(ByVal UnitType As Integer, ByVal UnitName As String) As Boolean
        Dim F As CUnitFamily = GetFamily(UnitType)
        If F Is Nothing Then Return False
        Return F.UnitIndex(UnitName) > 0
    End Function

    ''' <summary>
    ''' The 1-based position of the unit in its family, or 0.
    ''' </summary>
    Public Function GetUnitIndex(ByVal UnitType As Integer, ByVal UnitName As String) As Integer
        ' The result is 0 for an out-of-range type or an unknown name.
        Dim F As CUnitFamily = GetFamily(UnitType)
        If F Is Nothing Then Return 0
        Return F.UnitIndex(UnitName)
    End Function

    ''' <summary>
    ''' The default unit of a type for a unit system. unitsystemALL and user-defined use the SI
    ''' defaults when ParameterData.SIDefault is set, otherwise the English ones.
    ''' </summary>
    Public Function GetDefaultUnits(ByVal UnitType As Integer, ByVal UnitSystem As Integer) As String
        ' Both the English and SI names come from mDefaultNames, as set by NewFamily. The unit
        ' system only chooses the column.
        CheckUnitArray()
        If UnitType < 0 Or UnitType > MaxUnitFamily Then Return "None"
        Dim UseSI As Boolean
        Select Case UnitSystem
            Case unitsystemEnum.unitsystemSI
                UseSI = True
            Case unitsystemEnum.unitsystemEnglish
                UseSI = False
            ' Any value other than SI or English, including ALL (0) and UserDefined (3), follows
            ' COMPDATA.ParameterData.SIDefault.
            Case Else
                UseSI = COMPDATA.ParameterData.SIDefault
        End Select
        If UseSI Then Return mDefaultNames(UnitType, 1)
        Return mDefaultNames(UnitType, 0)
    End Function

    ''' <summary>
    ''' Unknown names count as absolute. The search covers only the pressure family and then the
    ''' pressure-difference family.
    ''' </summary>
    Public Function IsPressAbsolute(ByVal UnitName As String) As Boolean
        Dim F As CUnitFamily = Nothing
        Dim j As Integer
        If Not FindPressureUnit(UnitName, F, j) Then Return True
        Return F.UnitType(j).IsAbsloute
    End Function

#End Region

#Region " Conversions "

    ''' <summary>
    ''' The factor that turns a value in FromUnits into one in ToUnits, both of the given type.
    ''' </summary>
    Public Function GetConversionFactor(ByVal UnitType As Integer, ByVal FromUnits As String, ByVal ToUnits As String) As Double
        ' The factor is from-units-to-base divided by to-units-to-base. For inches to cm: (1/12) /
        ' (3.28084 / 100) = 0.083333 / 0.0328084 = 2.54.
        Return FactorToBase(FromUnits, UnitType) / FactorToBase(ToUnits, UnitType)
    End Function

    ''' <summary>
    ''' Converts a value between units of one family, pressure and temperature with their offsets.
    ''' </summary>
    Public Function ConvertValue(ByVal ObjType As Integer, ByVal Value As Double, ByVal FromUnits As String, ByVal ToUnits As String) As Double
        ' The family comes from the unit name alone, first by FromUnits and then by ToUnits. Names
        ' shared by several families take the lowest index, so "deg. F" always goes through the
        ' offset temperature path.
        Dim Family As Integer = GetUnitFamilyIndexFromUnitName(FromUnits)
        If Family < 0 Then Family = GetUnitFamilyIndexFromUnitName(ToUnits)
        ' The case values are 6 and 12. Pressure-difference names like "psid" resolve to family
        ' 11, so they take the plain-factor branch with no ambient shift.
        Select Case Family
            Case UnitTypeEnum.UnitType_Pressure, UnitTypeEnum.UnitType_PressureAbsolute
                Return ConvertPressure(Value, FromUnits, ToUnits, -1)
            Case UnitTypeEnum.UnitType_Temperature
                Return ConvertTemperature(Value, FromUnits, ToUnits)
            ' If neither name is known, Family is -1. FactorToBase then returns 1 for both names
            ' and the value comes back unchanged.
            Case Else
                Return Value * GetConversionFactor(Family, FromUnits, ToUnits)
        End Select
    End Function

    ' A pressure unit: of the pressures, else of the pressure differences.
    Private Function FindPressureUnit(ByVal UnitName As String, ByRef Family As CUnitFamily, ByRef Index As Integer) As Boolean
        ' The absolute-or-gauge family is searched first, then the difference family, so names
        ' only in family 11, such as "psid" or "inches H2O", still convert as pressures.
        If FindUnit(UnitName, UnitTypeEnum.UnitType_Pressure, Family, Index, False) Then Return True
        Return FindUnit(UnitName, UnitTypeEnum.UnitType_PressureLoss, Family, Index, False)
    End Function

    ' The ambient pressure in psia for gauge units: the one given, else the system's.
    Private Function AmbientPSIA(ByVal PAmbient As Double) As Double
        ' Values of 0 or below, including the default -1, and values of 1E20 or more are ignored.
        ' The model's ambient pressure is used when it is positive, and otherwise one standard
        ' atmosphere of 14.696 psia.
        If PAmbient > 0 And PAmbient < 1.0E+20 Then Return PAmbient
        If COMPDATA.SystemData.PAmbientPSIA > 0 Then Return COMPDATA.SystemData.PAmbientPSIA
        Return PSIA_PER_ATM
    End Function

    ''' <summary>
    ''' Converts a pressure. "" stands for psia. Gauge units (psig, ...) are relative to PAmbient
    ''' in psia, or to the system's ambient pressure when PAmbient is not given (-1).
    ''' </summary>
    Public Function ConvertPressure(ByVal Value As Double, ByVal FromUnits As String, Optional ByVal ToUnits As String = "", Optional ByVal PAmbient As Double = -1) As Double
        ' The value goes through psia. For 10 psig to barG at 14.696 psia ambient: 10 + 14.696 =
        ' 24.696 psia, then 24.696 - 14.696 = 10 psi, divided by 14.5038 gives 0.6895 barG.
        Dim PSIA As Double
        Dim F As CUnitFamily = Nothing
        Dim j As Integer

        ' An unknown FromUnits, including an empty string, is taken as psia with no change.
        If FindPressureUnit(FromUnits, F, j) Then
            PSIA = Value * F.Multiply(j)
            If Not F.UnitType(j).IsAbsloute Then PSIA = PSIA + AmbientPSIA(PAmbient)
        Else
            PSIA = Value
        End If

        ' An unknown ToUnits returns the psia value, so ConvertPressure(v, "kPa") gives psia.
        If Not FindPressureUnit(ToUnits, F, j) Then Return PSIA
        If Not F.UnitType(j).IsAbsloute Then PSIA = PSIA - AmbientPSIA(PAmbient)
        Return PSIA / F.Multiply(j)
    End Function

    ''' <summary>
    ''' Turns Value in Units into the matching absolute value and units (psig gives psia, barG
    ''' gives bar, ...). Absolute units are returned as they are.
    ''' </summary>
    Public Sub CnvToAbsPress(ByVal Value As Double, ByVal Units As String, ByRef AbsValue As Double, ByRef AbsUnits As String)
        ' Unknown names and absolute units pass straight through. Only a recognised gauge unit is
        ' converted.
        Dim F As CUnitFamily = Nothing
        Dim j As Integer
        If Not FindPressureUnit(Units, F, j) OrElse F.UnitType(j).IsAbsloute Then
            AbsValue = Value
            AbsUnits = Units
            Exit Sub
        End If
        ' Option Compare Text makes these Case matches ignore letter case, so "PSIG" and "barg"
        ' also match. Trim strips surrounding spaces first.
        Select Case Trim(Units)
            Case "psig" : AbsUnits = "psia"
            Case "barG" : AbsUnits = "bar"
            Case "kPa(g)" : AbsUnits = "kPa"
            Case "MPa(g)" : AbsUnits = "MPa"
            Case "kg/cm2(g)" : AbsUnits = "kg/cm2"
            ' Any other gauge name gets psia as its absolute unit.
            Case Else : AbsUnits = "psia"
        End Select
        ' The conversion runs through ConvertPressure with the model's ambient pressure. For
        ' example, 0 psig becomes the ambient psia.
        AbsValue = ConvertPressure(Value, Units, AbsUnits, -1)
    End Sub

    ''' <summary>
    ''' Converts a temperature. "" stands for deg. R.
    ''' </summary>
    Public Function ConvertTemperature(ByVal Value As Double, ByVal FromUnits As String, Optional ByVal ToUnits As String = "") As Double
        ' The value goes through deg. R. For 300 deg. K: 300 * 1.8 + 0 = 540 R, and to deg. F that
        ' is (540 - 459.67) / 1 = 80.33.
        Dim Rankine As Double
        Dim F As CUnitFamily = Nothing
        Dim j As Integer

        ' The search is limited to family 7, so unknown names and an empty string are taken as
        ' deg. R.
        If FindUnit(FromUnits, UnitTypeEnum.UnitType_Temperature, F, j, False) Then
            Rankine = Value * F.Multiply(j) + F.Offset(j)
        Else
            Rankine = Value
        End If

        If Not FindUnit(ToUnits, UnitTypeEnum.UnitType_Temperature, F, j, False) Then Return Rankine
        Return (Rankine - F.Offset(j)) / F.Multiply(j)
    End Function

    ''' <summary>
    ''' Factor and offset that turn deg. R into Units: value = deg. R * Factor + Offset.
    ''' </summary>
    Public Sub GetTemperatureConversionConstants(ByVal Units As String, ByRef Factor As Single, ByRef Offset As Single)
        ' This inverts the to-Rankine mapping. For deg. C: Factor = 1 / 1.8 = 0.5556 and Offset =
        ' -491.67 / 1.8 = -273.15, so 491.67 R * 0.5556 - 273.15 = 0. Both outputs are Single, so
        ' they keep fewer digits than the Double path in ConvertTemperature.
        Dim F As CUnitFamily = Nothing
        Dim j As Integer
        If FindUnit(Units, UnitTypeEnum.UnitType_Temperature, F, j, False) Then
            Factor = 1 / F.Multiply(j)
            Offset = -F.Offset(j) / F.Multiply(j)
        Else
            Factor = 1
            Offset = 0
        End If
    End Sub

    ''' <summary>
    ''' Cv (gal/min at 1 psid of water) from Kv (m3/hr at 1 bar).
    ''' </summary>
    Public Function Kv_To_Cv(ByVal Kv As Double) As Double
        ' Kv 10 gives Cv 11.5609. Cv_To_Kv divides by the same constant, so a round trip returns
        ' the input.
        Return Kv * 1.15609
    End Function

    Public Function Cv_To_Kv(ByVal Cv As Double) As Double
        Return Cv / 1.15609
    End Function

    ''' <summary>
    ''' Any style not listed here, including a plain style, gives an empty string.
    ''' </summary>
    Public Function GetUnitStyleText(ByVal UnitStyle As Integer) As String
        Select Case UnitStyle
            Case COMPDATA.unitstyleEnum.unitstyleHundreds : Return "Hundreds"
            Case COMPDATA.unitstyleEnum.unitstyleThousands : Return "Thousands"
            Case COMPDATA.unitstyleEnum.unitstyleMillions : Return "Millions"
            Case COMPDATA.unitstyleEnum.unitstyleBillions : Return "Billions"
            Case COMPDATA.unitstyleEnum.unitstyleTrillions : Return "Trillions"
            Case Else : Return ""
        End Select
    End Function

    ' Convert_To_X(units) is the factor from the units to X; Convert_From_X(units) the factor from
    ' X to the units.
    Public Function Convert_To_Feet(ByVal Units As String) As Double
        ' Each pair below passes a literal family index to FactorToBase. "To" returns that factor
        ' and "From" returns its reciprocal. Because FindUnit falls back to any family, a name
        ' that does not belong to the index still gets its own family's factor.
        Return FactorToBase(Units, 0)
    End Function
    Public Function Convert_From_Feet(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 0)
    End Function
    Public Function Convert_To_Feet_Squared(ByVal Units As String) As Double
        Return FactorToBase(Units, 1)
    End Function
    Public Function Convert_From_Feet_Squared(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 1)
    End Function
    Public Function Convert_To_Feet_Cubed(ByVal Units As String) As Double
        Return FactorToBase(Units, 2)
    End Function
    Public Function Convert_From_Feet_Cubed(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 2)
    End Function
    Public Function Convert_To_FPS(ByVal Units As String) As Double
        Return FactorToBase(Units, 3)
    End Function
    Public Function Convert_From_FPS(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 3)
    End Function
    Public Function Convert_To_CFS(ByVal Units As String) As Double
        Return FactorToBase(Units, 4)
    End Function
    Public Function Convert_From_CFS(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 4)
    End Function
    Public Function Convert_To_lbm_s(ByVal Units As String) As Double
        Return FactorToBase(Units, 5)
    End Function
    Public Function Convert_From_lbm_s(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 5)
    End Function
    Public Function Convert_To_lbm_ft3(ByVal Units As String) As Double
        Return FactorToBase(Units, 8)
    End Function
    Public Function Convert_From_lbm_ft3(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 8)
    End Function
    Public Function Convert_To_lbm_p_sec_ft(ByVal Units As String) As Double
        Return FactorToBase(Units, 9)
    End Function
    Public Function Convert_From_lbm_p_sec_ft(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 9)
    End Function
    Public Function Convert_To_psid(ByVal Units As String) As Double
        Return FactorToBase(Units, 11)
    End Function
    Public Function Convert_From_psid(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 11)
    End Function
    Public Function Convert_To_psiaPerFt(ByVal Units As String) As Double
        Return FactorToBase(Units, 13)
    End Function
    Public Function Convert_From_psiaPerFt(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 13)
    End Function
    Public Function Convert_To_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return FactorToBase(Units, 15)
    End Function
    Public Function Convert_From_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 15)
    End Function
    Public Function Convert_To_Btu_p_lbm_R(ByVal Units As String) As Double
        Return FactorToBase(Units, 16)
    End Function
    Public Function Convert_From_Btu_p_lbm_R(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 16)
    End Function
    Public Function Convert_To_Btu_p_hr_ft2_R(ByVal Units As String) As Double
        Return FactorToBase(Units, 17)
    End Function
    Public Function Convert_From_Btu_p_hr_ft2_R(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 17)
    End Function
    Public Function Convert_To_Btu_p_s_ft2(ByVal Units As String) As Double
        Return FactorToBase(Units, 18)
    End Function
    Public Function Convert_From_Btu_p_s_ft2(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 18)
    End Function
    Public Function Convert_To_USDollars(ByVal Units As String) As Double
        Return FactorToBase(Units, 20)
    End Function
    Public Function Convert_From_USDollars(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 20)
    End Function
    Public Function Convert_To_Btu_p_s(ByVal Units As String) As Double
        Return FactorToBase(Units, 21)
    End Function
    Public Function Convert_From_Btu_p_s(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 21)
    End Function
    Public Function Convert_To_Decimal(ByVal Units As String) As Double
        Return FactorToBase(Units, 22)
    End Function
    Public Function Convert_From_decimal(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 22)
    End Function
    Public Function Convert_To_seconds(ByVal Units As String) As Double
        Return FactorToBase(Units, 24)
    End Function
    Public Function Convert_From_seconds(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 24)
    End Function
    ''' <summary>
    ''' Seconds are divided by 3600 to get hours, so minutes gives 60 / 3600 = 1/60 hour.
    ''' </summary>
    Public Function Convert_To_hrs(ByVal Units As String) As Double
        Return FactorToBase(Units, 24) / 3600
    End Function
    Public Function Convert_From_hrs(ByVal Units As String) As Double
        Return 3600 / FactorToBase(Units, 24)
    End Function
    ''' <summary>
    ''' Dividing by kW-hr's factor (3412.14 Btu) makes kW-hr the target: Btu gives 1 / 3412.14, and
    ''' MJ gives 947.817 / 3412.14 = 0.27778.
    ''' </summary>
    Public Function Convert_To_kW_hr(ByVal Units As String) As Double
        Return FactorToBase(Units, 25) / FactorToBase("kW-hr", 25)
    End Function
    Public Function Convert_From_kW_hr(ByVal Units As String) As Double
        Return FactorToBase("kW-hr", 25) / FactorToBase(Units, 25)
    End Function
    ''' <summary>
    ''' This uses family 26, which has no offsets. A 10 deg. C difference is 18 deg. R, unlike
    ''' ConvertTemperature.
    ''' </summary>
    Public Function Convert_To_DeltaRankine(ByVal Units As String) As Double
        Return FactorToBase(Units, 26)
    End Function
    Public Function Convert_From_DeltaRankine(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 26)
    End Function
    Public Function Convert_To_FtPerFt(ByVal Units As String) As Double
        Return FactorToBase(Units, 27)
    End Function
    Public Function Convert_From_FtPerFt(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 27)
    End Function
    Public Function Convert_To_lbm(ByVal Units As String) As Double
        Return FactorToBase(Units, 28)
    End Function
    Public Function Convert_From_lbm(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 28)
    End Function
    Public Function Convert_To_ft3_lbm(ByVal Units As String) As Double
        Return FactorToBase(Units, 29)
    End Function
    Public Function Convert_From_ft3_lbm(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 29)
    End Function
    Public Function Convert_To_s2_ft5(ByVal Units As String) As Double
        Return FactorToBase(Units, 30)
    End Function
    Public Function Convert_From_s2_ft5(ByVal Units As String) As Double
        Return 1 / FactorToBase(Units, 30)
    End Function

    ''' <summary>
    ''' Makes every preferred unit available (Status 1) in its family.
    ''' </summary>
    Public Sub MakeAllPreferredUnitsAvailable()
        ' PreferredUnits is indexed by family. The loop stops at whichever bound is smaller, and
        ' names missing from their family are skipped.
        Dim i, j As Integer
        CheckUnitArray()
        If COMPDATA.ParameterData.PreferredUnits Is Nothing Then Exit Sub
        For i = 0 To Math.Min(MaxUnitFamily, UBound(COMPDATA.ParameterData.PreferredUnits))
            j = UnitFamily(i).UnitIndex(COMPDATA.ParameterData.PreferredUnits(i))
            If j > 0 Then UnitFamily(i).UnitType(j).Status = 1
        Next i
    End Sub

    ' Custom units (Source other than 0) are ones a user added; nothing in the program adds any and
    ' no unit's configuration changes, so there is nothing of either to write.
    Public Sub WriteCustomUnits(ByVal FileNum As Integer)
    End Sub

    Public Sub WriteUnitConfig(ByVal FileNum As Integer)
    End Sub

    ''' <summary>
    ''' Status 0 (no custom source) stays. Deleting from the highest index down means a removal
    ''' cannot shift a unit that has not yet been visited.
    ''' </summary>
    Public Sub RemoveAllCustomUnits()
        Dim i, j As Integer
        CheckUnitArray()
        For i = 0 To MaxUnitFamily
            For j = UnitFamily(i).NumUnits To 1 Step -1
                If UnitFamily(i).UnitType(j).Source <> 0 Then UnitFamily(i).RemoveUnit(j)
            Next j
        Next i
    End Sub

#End Region

#Region " Unit lists "

    ''' <summary>
    ''' Fills a list or combo box with the units of a type. Each item's data is its index in the
    ''' family. Nothing happens for a type with no units.
    ''' </summary>
    Public Sub LoadUnitsInList(ByVal ListControl As Object, ByVal UnitType As Integer, Optional ByVal ClearFirst As Boolean = True)
        ' Option Strict Off lets ListControl be any object, with BindStart, AFTListAdd, Items and
        ' FindStringExact resolved at run time.
        Dim F As CUnitFamily = GetFamily(UnitType)
        Dim i As Integer
        ' A missing family (type -1 or above 40) or no control leaves the list untouched.
        If F Is Nothing Or ListControl Is Nothing Then Exit Sub
        If TypeOf ListControl Is AFTListControl Then
            ' AFT lists are bound: rebuilt between BindStart and BindEnd.
            ListControl.BindStart()
            ' AFT items carry their 1-based family index as data. This list type is rebuilt
            ' without regard to ClearFirst.
            For i = 1 To F.NumUnits
                ListControl.AFTListAdd(F.UnitType(i).Name, i)
            Next i
            ListControl.BindEnd()
        Else
            ' With ClearFirst off, units are appended after existing items, so an item's position
            ' no longer equals its family index minus 1.
            If ClearFirst Then ListControl.Items.Clear()
            For i = 1 To F.NumUnits
                ListControl.Items.Add(F.UnitType(i).Name)
            Next i
        End If
        ' A units box shows the model's preferred units of its type until the caller selects others.
        If TypeOf ListControl Is ComboBox AndAlso COMPDATA.ParameterData.PreferredUnits IsNot Nothing Then
            ' PreferredUnits is indexed by the type passed in. FindStringExact returns -1 when the
            ' name is absent, and the selection is then left as it was.
            i = ListControl.FindStringExact(COMPDATA.ParameterData.PreferredUnits(UnitType))
            If i >= 0 Then ListControl.SelectedIndex = i
        End If
    End Sub

    ''' <summary>
    ''' This is a second name for LoadUnitsInList with identical arguments.
    ''' </summary>
    Public Sub LoadUnitsInCombo(ByVal Combo As Object, ByVal UnitType As Integer, Optional ByVal ClearFirst As Boolean = True)
        LoadUnitsInList(Combo, UnitType, ClearFirst)
    End Sub

    ''' <summary>
    ''' The units of a type by their index in the family.
    ''' </summary>
    Public Function LoadUnitsInDictionary(ByVal UnitType As Integer) As Dictionary(Of Integer, String)
        ' Keys run from 1 to NumUnits, matching GetUnitIndex. An out-of-range type gives an empty
        ' dictionary.
        Dim Result As New Dictionary(Of Integer, String)
        Dim F As CUnitFamily = GetFamily(UnitType)
        Dim i As Integer
        If F IsNot Nothing Then
            For i = 1 To F.NumUnits
                Result.Add(i, F.UnitType(i).Name)
            Next i
        End If
        Return Result
    End Function

    ' Adds "None" at the top of a unit list.
    Private Sub AddNoneUnit(ByVal Combo As Object)
        ' AFT lists get "None" with data 0, a value no real unit index takes. For plain combo and
        ' list boxes, inserting at 0 moves every unit down one position.
        If TypeOf Combo Is AFTListControl Then
            Combo.AFTListInsert(0, "None", 0)
        ElseIf TypeOf Combo Is ComboBox Or TypeOf Combo Is ListBox Then
            Combo.Items.Insert(0, "None")
        End If
    End Sub

    ''' <summary>
    ''' The units of an initial pressure: lengths for a head, pressures for a pressure.
    ''' </summary>
    Public Sub LoadInitialPressureUnits(ByVal PressureType As Integer, ByVal Combo As Object, Optional ByVal Differential As Boolean = False)
        ' Head takes precedence: with iptHead the list is lengths even when Differential is True.
        If PressureType = InitialPressureTypeEnum.iptHead Then
            LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Length)
        ElseIf Differential Then
            LoadUnitsInList(Combo, UnitTypeEnum.UnitType_PressureLoss)
        Else
            LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Pressure)
        End If
    End Sub

    ''' <summary>
    ''' Each Load_*_Units wrapper fills the list and then, if AddNone is set, puts "None" in front,
    ''' so "None" is always the first item.
    ''' </summary>
    Public Sub Load_Length_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Length)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Diameter_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Diameter)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Area_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Area)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Volume_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Volume)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Velocity_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Velocity)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_VolumetricFlowRate_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_VolumeFlow)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_MassFlowRate_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_MassFlow)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Pressure_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Pressure)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_PressureAbsolute_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_PressureAbsolute)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_PressureDifferential_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_PressureLoss)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Temperature_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Temperature)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Density_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Density)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Viscosity_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Viscosity)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Force_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Force)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Time_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Time)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Percent_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Percent)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_SpecificHeat_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_SpecificHeat)
        If AddNone Then AddNoneUnit(Combo)
    End Sub
    Public Sub Load_Conductivity_Units(ByVal Combo As Object, Optional ByVal AddNone As Boolean = False)
        LoadUnitsInList(Combo, UnitTypeEnum.UnitType_Conductivity)
        If AddNone Then AddNoneUnit(Combo)
    End Sub

#End Region

End Module
