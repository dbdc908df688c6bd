''' <summary>
''' Fixed ellipsoid constants. Unlike Coord, lat and lon come out in degrees. Set UTMX, UTMY and
''' Huso, then call ToGeo.
''' </summary>
Public Class Coordenadas
    Public UTMX As Integer
    Public UTMY As Integer
    Public Huso As Integer
    Public lon As Double
    Public lat As Double

    Dim e As Double = 0.0819918899751156 ' Excentricidad
    Dim e2 As Double = 0.0822688896033833 ' Segunda Excentricidad
    Dim e22 As Double = 0.006768170196573668 ' (e*e2)
    Dim c As Double = 6399936.60810604 ' Radio de curvatura

    ''' <summary>
    ''' Results are written to the lon and lat fields in degrees.
    ''' </summary>
    Public Function ToGeo()
        Dim L12 As Double
        Dim L13 As Double
        Dim L14 As Double
        Dim B16, B17 As Double
        Dim L20, L21, L22 As Double

        Dim x, y As Double
        Dim X_Meridiano_Central As Integer
        Dim beta1, beta2, beta3, beta4, beta5, beta6 As Double


        x = UTMX - 500000
        y = UTMY

        ' For example, Huso 30 gives -3°.
        X_Meridiano_Central = (Huso * 6 - 183)
        L12 = y / 6363651.2449104
        beta1 = Math.Sin(2 * L12)
        beta2 = beta1 * Math.Cos(L12) ^ 2
        beta3 = L12 + beta1 / 2
        beta4 = (3 * beta3 + beta2) / 4
        beta5 = (5 * beta4 + beta2 * Math.Cos(L12) ^ 2) / 3
        Dim c1 As Double = 0.75 * e22
        Dim c2 As Double = 1.6666666666666667 * c1 ^ 2 'Const
        Dim c3 As Double = 1.2962962962962963 * c1 ^ 3

        L13 = 0.9996 * c * (L12 - c1 * beta3 + c2 * beta4 - c3 * beta5)
        L14 = c * 0.9996 / ((1 + e22 * (Math.Cos(L12)) ^ 2) ^ 0.5)
        B16 = (y - L13) / L14
        B17 = x / L14
        'U
        Dim U As Double = e22 * B17 ^ 2 / 2 * (Math.Cos(L12)) ^ 2
        beta6 = B17 * (1 - U / 3)
        L22 = B16 * (1 - U) + L12
        Dim L23 As Double = ((Math.Exp(beta6)) - (Math.Exp(-beta6))) / 2
        L20 = Math.Atan((L23) / (Math.Cos(L22)))
        L21 = Math.Atan(Math.Cos(L20) * Math.Tan(L22))
        'L10
        lon = ((L20 / Math.PI) * 180 + X_Meridiano_Central)
        'L6
        lat = (L12 + (1 + e22 * (Math.Cos(L12)) ^ 2 - 1.5 * e22 * (Math.Sin(L12)) * (Math.Cos(L12)) * (L21 - L12)) * (L21 - L12)) / (Math.PI) * 180
    End Function
End Class
