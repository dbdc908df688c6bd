''' <summary>
''' Holds one point in three linked forms for a given DATUM: UTM easting, northing and zone as
''' integers; latitude and longitude in radians; and geocentric x, y, z. Each public constructor
''' fills in the missing forms from the one it is given: UTM goes through geographic to geocentric,
''' and geographic goes to both. ToDatum moves a point to another datum by shifting the geocentric
''' values by a fixed offset and re-deriving geographic and UTM from them. Every conversion reads
''' its ellipsoid from elipsoides for mdatum, so mdatum must be set before any conversion runs.
''' </summary>
Public Class Coord
    Implements ICloneable

    Private mUTMX As Integer
    Private mUTMY As Integer
    Private mzona As Integer

    Private mlat As Double
    Private mlong As Double

    Private mdatum As DATUM
    Private mx As Double
    Private my As Double
    Private mz As Double

    Public ReadOnly Property UTMX() As Integer
        Get
            Return mUTMX
        End Get
    End Property

    Public ReadOnly Property UTMY() As Integer
        Get
            Return mUTMY
        End Get
    End Property
    Public ReadOnly Property ZONA() As Integer
        Get
            Return mzona
        End Get
    End Property
    ''' <summary>
    ''' Leaves every field at zero; only Clone and ToDatum use it, and they fill in the fields
    ''' themselves.
    ''' </summary>
    Private Sub New()
    End Sub


    Public Sub New(ByVal latitud As Double, ByVal longitud As Double, ByVal Dat As DATUM)
        mlat = latitud
        mlong = longitud
        mdatum = Dat
        FromGeographicToGeocentric()
        FromGeographicToUTM()
    End Sub

    ''' <summary>
    ''' Copies all ten fields instead of reconverting, so the clone matches this point exactly,
    ''' including the rounding already in the integer UTM values.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Dim obj As Coord
        obj = New Coord()
        obj.mUTMX = mUTMX
        obj.mUTMY = mUTMY
        obj.mzona = mzona

        obj.mlat = mlat
        obj.mlong = mlong

        obj.mdatum = mdatum
        obj.mx = mx
        obj.my = my
        obj.mz = mz
        Return obj
    End Function
    Public Sub New(ByVal UTMX As Integer, ByVal UTMY As Integer, ByVal zona As Integer, ByVal Dat As DATUM)
        mUTMX = UTMX
        mUTMY = UTMY
        mzona = zona
        mdatum = Dat
        FromUTMToGeographic()
        FromGeographicToGeocentric()
    End Sub

    Private Sub FromGeographicToGeocentric()
        Dim N As Double

        ' N depends only on latitude, so mlat must be set before this runs.
        N = elipsoides(mdatum).a / (1 - elipsoides(mdatum).e ^ 2 * Math.Sin(mlat) ^ 2) ^ 0.5
        mx = N * Math.Cos(mlat) * Math.Cos(mlong)
        my = N * Math.Cos(mlat) * Math.Sin(mlong)
        ' The height term added to N is zero, so the point is placed on the ellipsoid surface.
        mz = ((1 - elipsoides(mdatum).e ^ 2) * N + 0) * Math.Sin(mlat)
    End Sub

    Private Sub FromGeocentricToGeographic()
        Dim lat As Double
        Dim N As Double

        ' Makes one refinement pass: a first latitude from z against the horizontal distance, then
        ' the value held in N derived from x using it, then a corrected latitude using that value.
        mlong = Math.Atan(my / mx)
        lat = Math.Atan(mz / (Math.Sqrt(mx ^ 2 + my ^ 2) * (1 - elipsoides(mdatum).e ^ 2)))
        N = mx / (Math.Cos(lat) * Math.Cos(mlong)) - elipsoides(mdatum).a / Math.Sqrt(1 - elipsoides(mdatum).e ^ 2 * Math.Sin(lat) ^ 2)
        mlat = Math.Atan((mz - (N * elipsoides(mdatum).e ^ 2 * Math.Sin(lat))) / (Math.Sqrt(mx ^ 2 + my ^ 2) * (1 - elipsoides(mdatum).e ^ 2)))
    End Sub

    Private Sub FromGeographicToUTM()
        Dim delta, alfa, beta1, beta2, beta3, beta4 As Double
        Dim c As Double
        Dim e21 As Double
        Dim M As Double

        c = (elipsoides(mdatum).a ^ 2) / elipsoides(mdatum).b
        e21 = elipsoides(mdatum).ee * elipsoides(mdatum).ee

        'delta
        mzona = Math.Floor((mlong) * 30 / Math.PI + 31)
        Dim lambda0 As Double
        lambda0 = 6 * mzona - 183
        delta = mlong - (lambda0 * Math.PI / 180)
        'alfa parametro mayusculas
        alfa = Math.Cos(mlat) * Math.Sin(delta)
        ' On the central meridian alfa is 0, so xi is 0 and the easting below comes out at exactly
        ' 500000.
        Dim xi As Double = 0.5 * Math.Log((1 + alfa) / (1 - alfa))
        Dim eta As Double
        eta = Math.Atan(Math.Tan(mlat) / Math.Cos(delta)) - mlat
        Dim nu As Double
        nu = c / (1 + e21 * (Math.Cos(mlat)) ^ 2) ^ 0.5 * 0.9996
        Dim zeta As Double = e21 / 2 * xi ^ 2 * (Math.Cos(mlat)) ^ 2
        'Beta
        beta1 = Math.Sin(2 * mlat)
        beta2 = beta1 * Math.Cos(mlat) ^ 2
        beta3 = mlat + beta1 / 2
        beta4 = (3 * beta3 + beta2) / 4
        Dim beta5 As Double = (5 * beta4 + beta2 * Math.Cos(mlat) ^ 2) / 3

        '----------------Parametros Privados auxiliares
        'c1
        Dim c1 As Double = 0.75 * e21
        Dim c2 As Double = 1.6666666666666667 * c1 ^ 2 'Const
        Dim c3 As Double = 1.2962962962962963 * c1 ^ 3

        'M
        M = 0.9996 * c * (mlat - c1 * beta3 + c2 * beta4 - c3 * beta5)
        '-----------------calculo de las coordenadas
        'UTMX
        mUTMX = xi * nu * (1 + zeta / 3) + 500000
        mUTMY = eta * nu * (1 + zeta) + M
    End Sub

    Public Function ToDatum(ByVal Dat As DATUM) As Coord
        Dim dx, dy, dz As Integer

        ' The shift is zero when the target matches the current datum. Otherwise the same offsets
        ' are added toward ED50 and subtracted toward WGS84, so a round trip restores the original
        ' x, y, z.
        If mdatum = Dat Then
            dx = 0
            dy = 0
            dz = 0
        ElseIf Dat = DATUM.ED50 Then
            dx = 87
            dy = 98
            dz = 121
        ElseIf Dat = DATUM.WGS84 Then
            dx = -87
            dy = -98
            dz = -121
        End If
        ' The result is built on the private constructor and filled from the shifted geocentric
        ' values, leaving this instance unchanged.
        ToDatum = New Coord
        ToDatum.mdatum = Dat
        ToDatum.mx = mx + dx
        ToDatum.my = my + dy
        ToDatum.mz = mz + dz
        ToDatum.FromGeocentricToGeographic()
        ToDatum.FromGeographicToUTM()
    End Function

    ''' <summary>
    ''' Recomputes mlat and mlong from the stored UTM values only and leaves mx, my, mz as they
    ''' were; the UTM constructor therefore calls FromGeographicToGeocentric afterwards.
    ''' </summary>
    Public Sub FromUTMToGeographic()
        Dim beta1, beta2, beta3, beta4, beta5, beta6 As Double
        Dim M As Double
        Dim c As Double
        Dim e21 As Double
        Dim phi As Double

        c = (elipsoides(mdatum).a ^ 2) / elipsoides(mdatum).b
        e21 = elipsoides(mdatum).ee * elipsoides(mdatum).ee

        Dim x, y As Double
        Dim X_Meridiano_Central As Integer

        x = mUTMX - 500000
        y = mUTMY
        X_Meridiano_Central = mzona * 6 - 183
        ' phi is a first latitude estimate taken straight from the northing, and the series below
        ' correct it.
        phi = y / 6363651.2449104
        beta1 = Math.Sin(2 * phi)
        beta2 = beta1 * Math.Cos(phi) ^ 2
        beta3 = phi + beta1 / 2
        beta4 = (3 * beta3 + beta2) / 4
        beta5 = (5 * beta4 + beta2 * Math.Cos(phi) ^ 2) / 3
        'c1
        Dim c1 As Double = 0.75 * e21
        Dim c2 As Double = 1.6666666666666667 * c1 ^ 2 'Const
        Dim c3 As Double = 1.2962962962962963 * c1 ^ 3
        'M
        M = 0.9996 * c * (phi - c1 * beta3 + c2 * beta4 - c3 * beta5)
        Dim M_0 As Double = c * 0.9996 / ((1 + e21 * (Math.Cos(phi)) ^ 2) ^ 0.5)
        Dim B As Double = (y - M) / M_0
        ' A and B are the offsets east of the central meridian and north of the arc M at phi,
        ' measured in units of M_0.
        Dim A As Double = x / M_0
        'U
        Dim U As Double = e21 * A ^ 2 / 2 * (Math.Cos(phi)) ^ 2
        beta6 = A * (1 - U / 3)
        Dim psi As Double = B * (1 - U) + phi
        ' Epsilon1 is the hyperbolic sine of beta6. On the central meridian x is 0, so A, beta6
        ' and delta are all 0.
        Dim Epsilon1 As Double = ((Math.Exp(beta6)) - (Math.Exp(-beta6))) / 2
        Dim delta As Double = Math.Atan((Epsilon1) / (Math.Cos(psi)))
        ' The whole-degree central meridian is turned into radians for mlong: zone 30 gives -3
        ' degrees, or -0.05236 rad.
        Dim Epsilon2 As Double = Math.Atan(Math.Cos(delta) * Math.Tan(psi))
        'Delta
        mlong = delta + ((X_Meridiano_Central * Math.PI) / 180)
        'lambda
        mlat = phi + (1 + e21 * (Math.Cos(phi)) ^ 2 - 1.5 * e21 * (Math.Sin(phi)) * (Math.Cos(phi)) * (Epsilon2 - phi)) * (Epsilon2 - phi)
    End Sub

End Class
