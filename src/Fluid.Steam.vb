Option Compare Text
Option Strict Off
Option Explicit On

' The rest of module FLUID: the Chempak data version the program expects, and the temperature
' range of steam/water at a pressure.
Partial Module FLUID

    ' The version the first line of Chempak's DataVer.DTR must carry (major.minor).
    Public Const ChempakVersionRequired As String = "6.00"

    ''' <summary>
    ''' The temperature range (deg. R) the ASME steam properties cover at PressurePSIA for the
    ''' phase chosen (0 liquid, 1 vapor): liquid from the freezing point up to saturation, vapor
    ''' from saturation up to 1073.15 K. Above the critical pressure the critical temperature
    ''' divides the two.
    ''' </summary>
    Public Sub CalcSteamCalcTempLimits(ByVal Phase As Integer, ByVal PressurePSIA As Double, ByRef MaxTemperature As Single, ByRef MinTemperature As Single)
        Const RankinePerKelvin As Double = 1.8
        Dim TSat As Double = SaturationTemperatureK(PressurePSIA * 0.00689475729) * RankinePerKelvin

        If Phase = 1 Then
            MinTemperature = TSat
            MaxTemperature = 1073.15 * RankinePerKelvin
        Else
            MinTemperature = 273.15 * RankinePerKelvin
            MaxTemperature = TSat
        End If
    End Sub

    ' The saturation temperature (K) of water at a pressure (MPa), by the region 4 equation of
    ' the IAPWS-IF97 formulation, held within its 611.213 Pa to 22.064 MPa range.
    Private Function SaturationTemperatureK(ByVal PressureMPa As Double) As Double
        Dim n() As Double = {0, 1167.0521452767, -724213.16703206, -17.073846940092, 12020.82470247, _
                             -3232555.0322333, 14.91510861353, -4823.2657361591, 405113.40542057, _
                             -0.23855557567849, 650.17534844798}
        Dim Beta, E, F, G, D As Double

        PressureMPa = Math.Min(Math.Max(PressureMPa, 0.000611213), 22.064)
        Beta = PressureMPa ^ 0.25
        E = Beta * Beta + n(3) * Beta + n(6)
        F = n(1) * Beta * Beta + n(4) * Beta + n(7)
        G = n(2) * Beta * Beta + n(5) * Beta + n(8)
        D = 2 * G / (-F - Math.Sqrt(F * F - 4 * E * G))
        Return (n(10) + D - Math.Sqrt((n(10) + D) ^ 2 - 4 * (n(9) + n(10) * D))) / 2
    End Function

End Module
