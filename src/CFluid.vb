Option Compare Text

Friend Class CFluid

    Public Enum FluidTypeENum
        Liquid = 0
        LiquidGas = 1
    End Enum

    Public Enum IndependentVariableTypeEnum
        Temperature = 0
    End Enum

    Public Enum SolutionFluidTypeEnum
        notAssigned = -1
    End Enum

    Public Enum conctypeEnum
        conctypeMassFraction = 0
        conctypeVolFraction = 1
        conctypeGramsPerLiter = 2
        conctypeSolidsRatio = 3
    End Enum

End Class
