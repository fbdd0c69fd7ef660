Option Compare Text

' The rest of CCustomFluid: the temperature a property equation is evaluated at.
Partial Friend Class CCustomFluid

    Private AwkVariable As Double

End Class
