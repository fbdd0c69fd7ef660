Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

    ''' <summary>
    ''' The pipe's Model Data parameters, by the numbers the pipe's Model Data row builder uses.
    ''' </summary>
    Public Enum BasicParameters
        ''' <summary>
        ''' The numbers have gaps, for example between 20 and 25, 43 and 51, and 76 and 101. A
        ''' member's number cannot be worked out from its position. Existing numbers must stay as
        ''' they are, because the row builder selects parameters by number. A new member needs a
        ''' number that no other member uses.
        ''' </summary>
        Name = 1
        ShowName = 2
        SpecialConditionsFlag = 3
        Material = 4
        Size = 5
        PipeType = 6
        Length = 7
        Geometry = 8
        HydraulicDiameter = 9
        PropertiesDefined = 10
        FrictionDataSet = 11
        SystemCount = 12
        LossFactor = 13
        FluidMaterial = 14
        Pressure = 15
        Temperature = 16
        Density = 17
        AbsViscosity = 18
        VaporPressure = 19
        BulkModulus = 20
        ThermalBoundary = 25
        AmbientTemperature = 26
        HeatFluxOrRate = 27
        FlowRate = 28
        CurrentSizingLevel = 30
        RemainInRange = 31
        Constraints = 32
        SizeIsSelfActuated = 33
        SizingIdentifiers = 34
        CostCoefficient = 35
        FittingsAndLossCostCoefficient = 36
        InstCostCoefficient = 37
        MaintCostCoefficient = 38
        NodeIDs = 40
        ShowOnWorkspace = 41
        ShowInOutput = 42
        ShowOnVisualReports = 43
        HTCorrectionFactor = 51
        AlertsFlag = 52
        FrictionCorrectionFactor = 53
        FrictionDeviationFactor = 54
        GeoIDo = 55
        GeoODi = 56
        GeoArea = 57
        GeoPw = 58
        GeoCoilDiameter = 59
        FluidViscosityModel = 60
        StockType = 61
        FluidViscosityData = 62
        DuctWidth = 66
        DuctHeight = 67
        HTPipeInsulation = 70
        ''' <summary>
        ''' ServiceDate, ServiceEndDate and NoCostIfInitial sit in the 100-plus range. IonParamID
        ''' also draws from that range, so a new value there must be checked against both enums.
        ''' </summary>
        ServiceDate = 101
        ServiceEndDate = 102
        NoCostIfInitial = 110
        FillFraction = 121
        WallThickness = 130
        Elasticity = 131
        poissonRatio = 132
        PipeAnchorFlag = 133
        PipeAnchorData = 134
        Wavespeed = 135
        WaveSpeedMethod = 136
        Impedance = 137
        XStagPressure = 139
    End Enum

    ''' <summary>
    ''' The pipe's Model Data parameters of the scaled (ion) diameter.
    ''' </summary>
    Public Enum IonParamID
        ''' <summary>
        ''' The values 104 and 105 fall in the gap between ServiceEndDate (102) and NoCostIfInitial
        ''' (110). So no IonParamID value matches any BasicParameters value, and a parameter number
        ''' identifies one member across both enums.
        ''' </summary>
        ScalingFactor = 104
        ScaledHDmeter = 105
    End Enum

End Class
