Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

    ''' <summary>
    ''' The rows of the pipe's global edit grid (the RowData tag FillEditGrid gives each row and
    ''' CopyDataFromGrid selects on). Rows with a Model Data parameter share its number.
    ''' </summary>
    Public Enum pipelistItems
        ''' <summary>
        ''' In FillMDGrid, code 1 fills one cell with the name, placed after the row's first cell,
        ''' which always holds the pipe number.
        ''' </summary>
        pipelistName = 1
        pipelistShow = 2
        ''' <summary>
        ''' In FillMDGrid, code 3 shows special condition 0, 1 and 2 as None, Closed and Open.
        ''' </summary>
        pipelistSpecial = 3
        pipelistMaterial = 4
        pipelistSize = 5
        pipelistType = 6
        ''' <summary>
        ''' Code 7 fills two cells, total length and units. Both are blank when the length units are
        ''' missing.
        ''' </summary>
        pipelistLength = 7
        pipelistGeometry = 8
        pipelistID = 9
        pipelistSysProps = 10
        ''' <summary>
        ''' Code 11 always fills three cells: the roughness database (Unspecified when empty), the
        ''' value, and a unit or type label. This keeps the grid's columns aligned for every
        ''' roughness type.
        ''' </summary>
        pipelistRoughness = 11
        pipelistNumParallelPipes = 12
        ''' <summary>
        ''' Code 13 fills two cells under an equivalent-length loss method and one cell under any
        ''' other method. The row's column layout therefore follows the system's loss method.
        ''' </summary>
        pipelistLosses = 13
        ''' <summary>
        ''' Codes 15 to 20 fill their value and units cells only when VariableProperties is 1 and
        ''' the units exist. Density also needs ConstantDensity to be off.
        ''' </summary>
        pipelistSysPropPress = 15
        pipelistSysPropDen = 17
        pipelistSysPropVisc = 18
        pipelistSysPropVP = 19
        pipelistSysPropBulkMod = 20
        pipelistHTModel = 25
        pipelistAmbTemp = 26
        pipelistSysPropU = 27
        pipelistInitFlow = 28
        ''' <summary>
        ''' Code 30 labels flag values 5, 3, 2 and 1. Flag 2 is the only one for which cost codes 34
        ''' to 38 show values, and only while full cost info is shown.
        ''' </summary>
        pipelistOptFlag = 30
        pipelistOptSize = 31
        pipelistOptConstraint = 32
        ''' <summary>
        ''' Code 33 reads LinkData only under flags 5 and 1. A value of -1 means link basis only
        ''' under flag 5, and entries under flag 1 end in "  (d)".
        ''' </summary>
        pipelistOptLink = 33
        pipelistCostDBsUsed = 34
        pipelistCostMultMaterial = 35
        pipelistCostMultAddLoss = 36
        pipelistCostMultInstall = 37
        pipelistCostMultMaint = 38
        pipelistDesignFactorHeatTransfer = 51
        pipelistDesignAlert = 52
        pipelistDesignFactor = 53
        pipelistDesignFactorLoss = 54
        pipelistViscModel = 60
        ''' <summary>
        ''' Codes 66 and 67 show their dimension only when Geometry is 4. Otherwise they fill two
        ''' blank cells.
        ''' </summary>
        pipelistDuctWidth = 66
        pipelistDuctHeight = 67
        ''' <summary>
        ''' Code 70 spans 28 cells when heat transfer is modeled and only 5 cells otherwise. The
        ''' row's width therefore depends on OUTPUT.IsHeatTransferModeled.
        ''' </summary>
        pipelistHTResistance = 70
        pipelistServiceStart = 101
        pipelistServiceEnd = 102
        ''' <summary>
        ''' FillMDGrid also uses this factor as a percent reduction of the inside diameter for the
        ''' scaled-diameter cell. For example, an ID of 10 with a factor of 20 gives 8.
        ''' </summary>
        pipelistScalingFactor = 104
        pipelistOptZeroInitalCost = 110
        ''' <summary>
        ''' In FillMDGrid, a depth percent of 0 or less shows "Not used".
        ''' </summary>
        pipelistPartialFull = 121
        pipelistWallThickness = 130
        pipelistModulusElasticity = 131
        pipelistPoissonRatio = 132
        pipelistRestraintType = 133
        pipelistRestraintValue = 134
        pipelistWavespeed = 135
        pipelistWavespeedSource = 136
        ''' <summary>
        ''' Code 139 fills three cells: value, units, and Upstream or Downstream, where location 1
        ''' is Upstream. Without units it reads None followed by two blanks.
        ''' </summary>
        pipelistReferencePressure = 139
        pipelistSysPropHCoef = 201
        pipelistInsulationType = 202
        pipelistInsulationSource = 203
        pipelistInsulationThickness = 204
        pipelistHTArea = 205
        pipelistHTDelay = 206
        pipelistHTTime = 207
        pipelistHTDelayTemp = 208
        pipelistHTTimeConst = 209
        pipelistHTTimeCapacity = 210
        pipelistHTAddLossCat1 = 211
        pipelistHTAddLossCat2 = 212
        pipelistHTAddLossCat3 = 213
        pipelistHTAddLossCat4 = 214
        pipelistHTAddLossCat5 = 215
        pipelistHTAddLossCat6 = 216
        pipelistHTAddLossCat7 = 217
        pipelistPipeColor = 220
        pipelistPipeThickness = 221
        pipelistNotes = 222
    End Enum

    ''' <summary>
    ''' The items of the pipe's Model Data selection list: each is the Model Data parameter
    ''' (BasicParameters, IonParamID) that SetMDParam stores and LoadMDHeader shows.
    ''' </summary>
    Public Enum pipeLblNumbers
        ''' <summary>
        ''' Each member takes its number from the BasicParameters member it names, so a change in
        ''' numbering there carries over to this list.
        ''' </summary>
        PipeName = BasicParameters.Name
        PipeLabel = BasicParameters.ShowName
        PipeSpecialCondition = BasicParameters.SpecialConditionsFlag
        PipeMaterial = BasicParameters.Material
        PipeSize = BasicParameters.Size
        PipeMaterialType = BasicParameters.PipeType
        PipeLength = BasicParameters.Length
        PipeGeometry = BasicParameters.Geometry
        PipeID = BasicParameters.HydraulicDiameter
        PipeDefined = BasicParameters.PropertiesDefined
        PipeRoughness = BasicParameters.FrictionDataSet
        PipeParallel = BasicParameters.SystemCount
        PipeLossK = BasicParameters.LossFactor
        PipeFluid = BasicParameters.FluidMaterial
        PipePressure = BasicParameters.Pressure
        PipeTemperature = BasicParameters.Temperature
        PipeDensity = BasicParameters.Density
        PipeViscosity = BasicParameters.AbsViscosity
        PipeVaporPressure = BasicParameters.VaporPressure
        PipeHTBC = BasicParameters.ThermalBoundary
        PipeHTBCTemp = BasicParameters.AmbientTemperature
        PipeHTCConstantRateQDot = BasicParameters.HeatFluxOrRate
        PipeInitialFlow = BasicParameters.FlowRate
        AutoSizingLevel = BasicParameters.CurrentSizingLevel
        AutoSizingRange = BasicParameters.RemainInRange
        AutoSizingConstraints = BasicParameters.Constraints
        AutoSizingLinking = BasicParameters.SizeIsSelfActuated
        AutoSizingDataBase = BasicParameters.SizingIdentifiers
        AutoSizingMatlMultiplier = BasicParameters.CostCoefficient
        AutoSizingLossMultiplier = BasicParameters.FittingsAndLossCostCoefficient
        AutoSizingInstallMultiplier = BasicParameters.InstCostCoefficient
        AutoSizingMaintMultiplier = BasicParameters.MaintCostCoefficient
        PipeLinks = BasicParameters.NodeIDs
        PipeShowOnWorkspace = BasicParameters.ShowOnWorkspace
        PipeShowInOutput = BasicParameters.ShowInOutput
        PipeVisualReportShow = BasicParameters.ShowOnVisualReports
        PipeHTCLossDF = BasicParameters.HTCorrectionFactor
        PipeDesignLimit = BasicParameters.AlertsFlag
        PipeDF = BasicParameters.FrictionCorrectionFactor
        PipeLossDF = BasicParameters.FrictionDeviationFactor
        PipeIDOuter = BasicParameters.GeoIDo
        PipeODInner = BasicParameters.GeoODi
        PipeArea = BasicParameters.GeoArea
        PipeWettedPerimeter = BasicParameters.GeoPw
        PipeCoilDiameter = BasicParameters.GeoCoilDiameter
        PipeViscosityModel = BasicParameters.FluidViscosityModel
        PipeStockType = BasicParameters.StockType
        PipeViscosityArray = BasicParameters.FluidViscosityData
        DuctWidth = BasicParameters.DuctWidth
        DuctHeight = BasicParameters.DuctHeight
        PipeTotalResistanceArray = BasicParameters.HTPipeInsulation
        AutoSizingServiceStart = BasicParameters.ServiceDate
        AutoSizingServiceEnd = BasicParameters.ServiceEndDate
        AutoSizingZeroCostIfInitial = BasicParameters.NoCostIfInitial
        ''' <summary>
        ''' The last two members take their numbers from IonParamID instead of BasicParameters.
        ''' </summary>
        PipeScalingFactor = IonParamID.ScalingFactor
        PipeScaledHydraulicDiameter = IonParamID.ScaledHDmeter
    End Enum

End Class
