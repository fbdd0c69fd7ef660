Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctTank

    '--- The tank's own Model Data parameters SetMDDefaults lists (the numbers LoadJctTypeMDHeader shows)
    Private Const MDI4_JctTankElevation As Integer = 117     ' tank bottom elevation
    Private Const MDI3_JctTankSpGravity As Integer = 104     ' density
    Private Const MDI3_JctTankLiquidLevel As Integer = 115   ' liquid surface elevation
    Private Const MDI4_JctTankPipeElevations As Integer = 109 ' pipe depths

    ''' <summary>
    ''' TransientSpecialCondition: 0 none, 1 the transient data is ignored.
    ''' </summary>
    Public Enum eTransientSpecialCondition
        None = 0
        IgnoreData = 1
    End Enum

    ''' <summary>
    ''' The transient raw data set Index (0 first, 1 second), as TransientData.
    ''' </summary>
    Public ReadOnly Property RDS(ByVal Index As Integer) As CRawDataSet
        Get
            Return TransientData(Index)
        End Get
    End Property

End Class
