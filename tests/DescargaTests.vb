Imports System.Drawing
Imports System.IO
Imports Sigpac01

Public Class DescargaTests

    Private Shared Function Carpeta() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "sigpac01-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Environment.CurrentDirectory = d
        Return d
    End Function

    <Fact>
    Public Sub Traer_GuardaCadaMapaConSuCalibracion_YVaciaLaLista()
        UI.Ejecuta(Sub()
                       Dim d As String = Carpeta()
                       Using f As Form1 = UI.AbreForm1()
                           UI.UsaServidor()
                           Dim mensajes = UI.CierraMensajes()
                           f.BTraer.PerformClick()
                           Assert.Equal("Antes debe añadir mapas con el botón  + ", mensajes.Single())

                           f.BAddMapBatch.PerformClick()
                           f.TBCx.Text = "425000"
                           f.TBDimY.Text = "2"
                           f.BAddMapBatch.PerformClick()
                           Assert.Equal("Mapas a traer: 2", f.LabelList.Text)
                           f.BTraer.PerformClick()
                           UI.Espera(Function() f.LBMapas.Items.Count = 0 AndAlso f.BTraer.Enabled)

                           Assert.Equal("Mapas a traer: 0", f.LabelList.Text)
                           Using bm As New Bitmap(Path.Combine(d, "c:\30_423000_4474000_T25.jpg"))
                               Assert.Equal(New Size(250, 250), bm.Size)
                           End Using
                           Using bm As New Bitmap(Path.Combine(d, "c:\30_425000_4474000_T25.jpg"))
                               Assert.Equal(New Size(250, 500), bm.Size)
                           End Using
                           Dim mapa As String() = File.ReadAllLines(Path.Combine(d, "c:\30_425000_4474000_T25.map"))
                           Dim se As New Coordenadas()
                           se.Huso = 30
                           se.UTMX = 426000
                           se.UTMY = 4472000
                           se.ToGeo()
                           Dim en = Globalization.CultureInfo.InvariantCulture
                           Assert.Equal("30_425000_4474000_T25.jpg", mapa(1))
                           Assert.Contains("European 1950", mapa(4))
                           Assert.Contains("Point03,xy,249,499,in, deg,,,N,,,E, grid,30,426000,4472000,N", mapa)
                           Assert.Contains("MMPLL,3," & se.lon.ToString(en) & "," & se.lat.ToString(en), mapa)
                           Assert.Contains("MM1B,4", mapa)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Abortar_DevuelveLaLista_YCerrarSeNiegaDuranteLaDescarga()
        UI.Ejecuta(Sub()
                       Carpeta()
                       Using f As Form1 = UI.AbreForm1()
                           UI.UsaServidor()
                           f.TBDimX.Text = "5"
                           f.TBDimY.Text = "5"
                           f.BAddMapBatch.PerformClick()
                           f.BTraer.PerformClick()
                           Dim mensajes = UI.CierraMensajes()
                           f.Close()
                           Assert.Equal("Antes de salir debe pararse antes la descarga de mapas", mensajes.Single())
                           Assert.False(f.IsDisposed)
                           f.MenuDeleteList.PerformClick()
                           Assert.Equal(1, f.LBMapas.Items.Count)

                           f.BStop.PerformClick()
                           UI.Espera(Function() f.BTraer.Enabled)
                           Assert.Equal(1, f.LBMapas.Items.Count)
                           Assert.True(f.LBMapas.Enabled)
                           Assert.False(File.Exists("c:\30_423000_4474000_T25.jpg"))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Traer_SinServidor_MuestraElErrorYDevuelveLaLista()
        UI.Ejecuta(Sub()
                       Carpeta()
                       Using f As Form1 = UI.AbreForm1()
                           f.BAddMapBatch.PerformClick()
                           ' Sin nadie en el puerto, y con un servidor que manda una imagen JPEG rota.
                           For Each rota In {False, True}
                               Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                               l.Start()
                               MiProxy_Conf.tipo = TIPOPROXY.CUSTOM
                               MiProxy_Conf.httpproxy = "127.0.0.1"
                               MiProxy_Conf.puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port
                               If rota Then
                                   Call New Threading.Thread(Sub() ImagenRota(l)).Start()
                               Else
                                   l.Stop()
                               End If
                               Dim mensajes = UI.CierraMensajes()
                               f.BTraer.PerformClick()
                               Dim fin As Date = Now.AddSeconds(1)
                               UI.Espera(Function() Now > fin)
                               f.BStop.PerformClick()
                               UI.Espera(Function() mensajes.Count = 1 AndAlso f.BTraer.Enabled)
                               Assert.StartsWith(If(rota, "Error:", "Error:Error en conexión al servidor"), mensajes(0))
                               Assert.Equal(1, f.LBMapas.Items.Count)
                               Assert.True(f.LBMapas.Enabled)
                               l.Stop()
                           Next
                       End Using
                   End Sub)
    End Sub

    Private Shared Sub ImagenRota(ByVal l As Net.Sockets.TcpListener)
        Using c As Net.Sockets.TcpClient = l.AcceptTcpClient(), red As Net.Sockets.NetworkStream = c.GetStream()
            Dim lector As New StreamReader(red)
            Do While lector.ReadLine() <> ""
            Loop
            Dim b As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: image/jpeg" & vbCrLf & "Content-Length: 4" & vbCrLf & vbCrLf & "rota")
            red.Write(b, 0, b.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Un trabajo que espera a que se le suelte y entonces termina cancelado.
    ''' </summary>
    Private Class Trabajo
        Implements IMapaSig
        Public Controlador As IController
        Public Suelta As New Threading.ManualResetEvent(False)
        Public SeguiaEnMarcha, Hecho As Boolean

        Private Sub Initialize(ByVal c As IController) Implements IMapaSig.Initialize
            Controlador = c
        End Sub

        Private Sub start() Implements IMapaSig.start
            Suelta.WaitOne()
            SeguiaEnMarcha = Controlador.Running
            Controlador.Completed(True)
            Hecho = True
        End Sub
    End Class

    <Fact>
    Public Sub Controller_ElTrabajoCanceladoNoTerminaElSiguiente()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Dim c As New Controller(f)
                           Dim viejo As New Trabajo(), nuevo As New Trabajo()
                           c.Start(viejo)
                           c.Cancel()
                           c.Start(nuevo)
                           viejo.Suelta.Set()
                           UI.Espera(Function() viejo.Hecho)
                           Assert.False(viejo.SeguiaEnMarcha)
                           Assert.True(c.IsRunning)
                           nuevo.Suelta.Set()
                           UI.Espera(Function() nuevo.Hecho AndAlso Not c.IsRunning)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub TraeMapaBasicoSinLogo_DevuelveLaImagenDelServidor()
        UI.Ejecuta(Sub()
                       UI.UsaServidor()
                       Dim m As New MapaSig(TIPOS.MTN_25, 423000, 4474000, 30, 1000, 1000, 4, True)
                       ' La tesela que contiene el punto: 423000 / 512 y 4474000 / 512.
                       Dim una As Bitmap = m.TraeTile(TIPOS.MTN_25, 826, 8738, 2, 30)
                       Dim dos As Bitmap = m.TraeMapaBasico_SinLogo(TIPOS.MTN_25, 423000, 4474000, 30, 1)
                       Assert.Equal(New Size(256, 256), dos.Size)
                       Assert.Equal(una.GetPixel(100, 200), dos.GetPixel(100, 200))
                   End Sub)
    End Sub

End Class
