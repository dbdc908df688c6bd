Imports System.IO
Imports Sigpac01

Public Class TrackTests

    Private Shared Function Track(ByVal datum As String, ParamArray puntos As String()) As String
        Dim nombre As String = Path.GetTempFileName()
        File.WriteAllText(nombre, "OziExplorer Track Point File Version 2.1" & vbCrLf & datum & vbCrLf & "Altitude is in Feet" & vbCrLf &
                          "Reserved 3" & vbCrLf & "0,2,255,Track,0,0,2,8421376,-1,0" & vbCrLf & puntos.Length & vbCrLf &
                          String.Join("", puntos.Select(Function(p) "  " & p & ",0,-777,36000.0,," & vbCrLf)))
        Return nombre
    End Function

    Private Shared Function Mapas(ByVal f As Form1) As String()
        Return f.LBMapas.Items.Cast(Of mapa)().Select(Function(m) m.zona & ":" & m.posx & "," & m.posy & "," & m.dimx & "," & m.dimy).ToArray()
    End Function

    Private Shared ReadOnly Puntos As String() = {"40.400000,  -3.720000", "40.420000,  -3.700000", "40.440000,  -3.690000", "40.430000,  -3.660000"}

    <Fact>
    Public Sub LeeOziTrack_AnadeLosMapasQueCubrenElTrack_SegunSuDatum()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           ' Con punto decimal en la cultura (en-US) el track se lee igual.
                           Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
                           Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                           Dim leido As Boolean = f.LeeOziTrack(Track("WGS 84", Puntos))
                           Threading.Thread.CurrentThread.CurrentCulture = cultura
                           Assert.True(leido)
                           Assert.Equal({"30:439000,4473000,2000,2000", "30:439000,4474000,2000,2000", "30:440000,4474000,2000,2000",
                                         "30:440000,4475000,2000,2000", "30:440000,4476000,2000,2000", "30:441000,4476000,2000,2000",
                                         "30:442000,4476000,2000,2000", "30:443000,4476000,2000,2000", "30:444000,4476000,2000,2000",
                                         "30:441000,4477000,2000,2000", "30:442000,4477000,2000,2000", "30:443000,4477000,2000,2000",
                                         "30:441000,4478000,2000,2000"}, Mapas(f))
                           f.MenuDeleteList.PerformClick()
                           f.TBDimX.Text = "1"
                           f.TBDimY.Text = "1"
                           Assert.True(f.LeeOziTrack(Track("European 1950", Puntos)))
                           Assert.Equal({"30:438000,4473000,2000,2000", "30:439000,4473000,2000,2000", "30:439000,4474000,2000,2000",
                                         "30:440000,4474000,2000,2000", "30:440000,4475000,2000,2000", "30:440000,4476000,2000,2000",
                                         "30:441000,4476000,2000,2000", "30:442000,4476000,2000,2000", "30:443000,4476000,2000,2000",
                                         "30:444000,4476000,2000,2000", "30:441000,4477000,2000,2000", "30:442000,4477000,2000,2000",
                                         "30:443000,4477000,2000,2000"}, Mapas(f))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub LeeOziTrack_RechazaLoQueNoEsUnTrackDeUnaZona()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Dim texto As String = Path.GetTempFileName()
                           File.WriteAllText(texto, "hola" & vbCrLf)
                           Assert.False(f.LeeOziTrack(texto))
                           Assert.False(f.LeeOziTrack(Track("Potsdam", Puntos)))
                           Assert.False(f.LeeOziTrack(Track("WGS 84", "40.400000,  -3.720000", "40.400000,   0.500000")))
                           Assert.Equal(0, f.LBMapas.Items.Count)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreaPath_SigueUnTramoHaciaElSureste()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           f.cb22.Checked = True
                           f.CreaPathOrAreaFromCoord(1000, 1000, {New Coord(421500, 4478300, 30, DATUM.ED50), New Coord(427500, 4472300, 30, DATUM.ED50)}, False)
                           Assert.Equal({"30:426000,4473000,2000,2000", "30:427000,4473000,2000,2000", "30:425000,4474000,2000,2000",
                                         "30:426000,4474000,2000,2000", "30:424000,4475000,2000,2000", "30:425000,4475000,2000,2000",
                                         "30:423000,4476000,2000,2000", "30:424000,4476000,2000,2000", "30:422000,4477000,2000,2000",
                                         "30:423000,4477000,2000,2000", "30:421000,4478000,2000,2000", "30:422000,4478000,2000,2000",
                                         "30:421000,4479000,2000,2000"}, Mapas(f))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreaCuadriculaFromCoord_CubreLosPuntosMasMedioKm()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           f.CreaCuadriculaFromCoord(1000, 1000, {New Coord(423100, 4474200, 30, DATUM.ED50), New Coord(424700, 4473300, 30, DATUM.ED50)})
                           Assert.Equal({"422000", "4474700", "1", "1"}, {f.TBCx.Text, f.TBCy.Text, f.TBDimX.Text, f.TBDimY.Text})
                           Dim m = Mapas(f)
                           Assert.Equal(12, m.Length)
                           Assert.Equal("30:422000,4474700,1500,1500", m(0))
                           Assert.Equal("30:425000,4472700,1500,1500", m(11))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Coordenadas_IdaYVueltaYCambioDeDatum()
        Dim c As New Coord(423000, 4474000, 30, DATUM.ED50)
        Dim vuelta As Coord = c.ToDatum(DATUM.ED50)
        Assert.Equal({423000, 4474000, 30}, {vuelta.UTMX, vuelta.UTMY, vuelta.ZONA})

        Dim g As New Coordenadas()
        g.Huso = 30
        g.UTMX = 423000
        g.UTMY = 4474000
        g.ToGeo()
        Dim desdeGeo As New Coord(g.lat * Math.PI / 180, g.lon * Math.PI / 180, DATUM.ED50)
        Assert.InRange(desdeGeo.UTMX, 422999, 423001)
        Assert.InRange(desdeGeo.UTMY, 4473999, 4474001)

        Dim wgs As Coord = c.ToDatum(DATUM.WGS84)
        Assert.InRange(c.UTMX - wgs.UTMX, 95, 115)
        Assert.InRange(c.UTMY - wgs.UTMY, 195, 215)
        Dim ed As Coord = wgs.ToDatum(DATUM.ED50)
        Assert.InRange(ed.UTMX, 422999, 423001)
        Assert.InRange(ed.UTMY, 4473999, 4474001)
    End Sub

End Class
