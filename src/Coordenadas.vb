''' <summary>
''' Converts a UTM position held in public fields to latitude and longitude in degrees, using
''' ellipsoid constants fixed in the class instead of a datum table. A caller sets UTMX, UTMY and
''' Huso, calls ToGeo, then reads lon and lat, because the results are only written to those fields.
''' </summary>
Public Class Coordenadas
    Public UTMX As Integer
    Public UTMY As Integer
    Public Huso As Integer
    Public lon As Double
    Public lat As Double

    Dim e As Double = 0.0819918899751156 ' Excentricidad
    Dim e2 As Double = 0.0822688896033833 ' Segunda Excentricidad
    Dim e22 As Double = 0.006768170196573668 ' (e2*e2)
    Dim c As Double = 6399936.60810604 ' Radio de curvatura

    Public Function ToGeo()
        Dim phi As Double
        Dim M As Double
        Dim M_0 As Double
        Dim B, A As Double
        Dim delta, Epsilon2, psi As Double

        Dim x, y As Double
        Dim X_Meridiano_Central As Integer
        Dim beta1, beta2, beta3, beta4, beta5, beta6 As Double


        ' Easting is taken relative to 500000. A point on the central meridian therefore has x =
        ' 0, which makes A, beta6 and delta 0, so lon comes out as the zone's central meridian:
        ' Huso 30 gives 6*30 - 183 = -3 degrees.
        x = UTMX - 500000
        y = UTMY

        X_Meridiano_Central = (Huso * 6 - 183)
        phi = y / 6363651.2449104
        beta1 = Math.Sin(2 * phi)
        beta2 = beta1 * Math.Cos(phi) ^ 2
        beta3 = phi + beta1 / 2
        beta4 = (3 * beta3 + beta2) / 4
        beta5 = (5 * beta4 + beta2 * Math.Cos(phi) ^ 2) / 3
        Dim c1 As Double = 0.75 * e22
        Dim c2 As Double = 1.6666666666666667 * c1 ^ 2 'Const
        Dim c3 As Double = 1.2962962962962963 * c1 ^ 3

        ' The same series as Coord.FromUTMToGeographic, but fed with the class's own constants
        ' instead of an ellipsoid chosen by datum.
        M = 0.9996 * c * (phi - c1 * beta3 + c2 * beta4 - c3 * beta5)
        M_0 = c * 0.9996 / ((1 + e22 * (Math.Cos(phi)) ^ 2) ^ 0.5)
        B = (y - M) / M_0
        A = x / M_0
        'U
        Dim U As Double = e22 * A ^ 2 / 2 * (Math.Cos(phi)) ^ 2
        beta6 = A * (1 - U / 3)
        psi = B * (1 - U) + phi
        Dim Epsilon1 As Double = ((Math.Exp(beta6)) - (Math.Exp(-beta6))) / 2
        delta = Math.Atan((Epsilon1) / (Math.Cos(psi)))
        Epsilon2 = Math.Atan(Math.Cos(delta) * Math.Tan(psi))
        ' Unlike Coord, both results are converted from radians to degrees here.
        lon = ((delta / Math.PI) * 180 + X_Meridiano_Central)
        lat = (phi + (1 + e22 * (Math.Cos(phi)) ^ 2 - 1.5 * e22 * (Math.Sin(phi)) * (Math.Cos(phi)) * (Epsilon2 - phi)) * (Epsilon2 - phi)) / (Math.PI) * 180
    End Function
End Class
