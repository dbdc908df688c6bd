' Downloads a rectangular grid of map tiles of one kind from a tile server, stitches them into one
' 24-bit bitmap covering a UTM rectangle, and saves it as a JPEG beside a .map text file filled
' from a resource template. The controller passed to Initialize must be set before start. start,
' the tile loop and both fetchers report progress, completion and errors through it, and poll its
' Running flag to stop early. TraeMapas_1_50000 works out the tile columns and rows, then fetches
' each tile with TraeTile, which retries with growing waits. It draws every tile at its pixel
' offset before writing the two output files. TraeMapaBasico fetches one tile the same way, and
' TraeMapaBasico_SinLogo merges several downloads of that tile pixel by pixel.
Option Explicit On 
Option Strict Off
Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
''' <summary>
''' Holds one map request, fixed by the constructor, and the lookup tables that turn its kind into a
''' server map name and a source resolution.
''' </summary>
Public Class MapaSig
    Implements IMapaSig

    ''' <summary>
    ''' Indexes both resorigen and nombremapas, so its integer value must lie within their four
    ''' entries.
    ''' </summary>
    Private tipo As TIPOS
    ''' <summary>
    ''' posx and posy are the UTM easting and northing of the upper-left corner; the covered area
    ''' runs dimx east and dimy south from there, in the same units.
    ''' </summary>
    Private posx As Integer
    Private posy As Integer
    ''' <summary>
    ''' Sent to the server as the zone and stored as Huso in each corner coordinate.
    ''' </summary>
    Private zona As Integer
    Private dimx As Integer
    Private dimy As Integer
    ''' <summary>
    ''' Ground units per output pixel: the bitmap is dimx / resolucion wide, and each tile is drawn
    ''' at its ground size divided by this value.
    ''' </summary>
    Private resolucion As Double
    Private conlogo As Boolean
    Private mController As IController

    ''' <summary>
    ''' Must run before start, because every report and every Running check goes through
    ''' mController.
    ''' </summary>
    Private Sub Initialize(ByVal Controller As IController) Implements Global.Sigpac01.IMapaSig.Initialize
        Me.mController = Controller
    End Sub

    ''' <summary>
    ''' Only records the request; nothing is fetched until start.
    ''' </summary>
    Sub New(ByVal tipo As TIPOS, ByVal posx As Integer, ByVal posy As Integer, ByVal zona As Integer, ByVal dimx As Integer, ByVal dimy As Integer, ByVal resolucion As Double, ByVal conlogo As Boolean)
        Me.tipo = tipo
        Me.posx = posx
        Me.posy = posy
        Me.zona = zona
        Me.dimx = dimx
        Me.dimy = dimy
        Me.resolucion = resolucion
        Me.conlogo = conlogo
    End Sub

    ''' <summary>
    ''' Completed gets False when TraeMapas_1_50000 returns True, and True on failure or
    ''' cancellation. An exception that escapes it, such as a tile that was received but can't
    ''' be drawn, goes to Failed.
    ''' </summary>
    Public Sub start() Implements Global.Sigpac01.IMapaSig.start
        Try
            ' TraeMapas_1_50000 has no declared return type, so under Option Strict Off it returns
            ' Object and needs CBool. Paths that have already called Failed and then return False
            ' also lead to Completed(True) here.
            If CBool(TraeMapas_1_50000(tipo, posx, posy, zona, dimx, dimy, resolucion, conlogo)) Then
                mController.Completed(False)
            Else
                mController.Completed(True)
            End If
        Catch ex As Exception
            mController.Failed(ex)
        End Try
    End Sub

    Dim merrores As Integer = 0

    ''' <summary>
    ''' Tile edge in pixels; a tile covers WP times resorigen(tipo) ground units across, e.g. 256 ×
    ''' 2 = 512.
    ''' </summary>
    Dim WP As Integer = 256
    Dim HP As Integer = 256

    Dim RATIO As Double = 1.0

    ''' <summary>
    ''' Placeholders: {0} map name, {1} zone, {2} 1000 times the source resolution, {3} tile column,
    ''' {4} tile row.
    ''' </summary>
    Private QueryFormat As String = "http://tilesserver.mapa.es/tilesserver/n={0};z={1};r={2};i={3};j={4}.jpg"

    ''' <summary>
    ''' Source resolution per map kind, indexed by tipo in step with nombremapas; the F literals are
    ''' exact for these values.
    ''' </summary>
    Private resorigen As Double() = New Double() {0.5F, 2.0F, 16.0F, 160.0F}

    ''' <summary>
    ''' Map name sent as {0} of QueryFormat, matching resorigen by index.
    ''' </summary>
    Private nombremapas As String() = New String() {"ORTOFOTOS", "TOPOGRAFICO-MTN_25", "TOPOGRAFICO-MTN_200", "TOPOGRAFICO-MTN_2000"}

    ''' <summary>
    ''' Returns True once both files are written, and False when stopped, when a tile can't be
    ''' fetched or when writing fails; errors in sizing the bitmap escape to start. Tile columns and
    ''' rows come from dividing a coordinate by the tile's ground edge, 256 × resorigen(tipo), and
    ''' flooring the result.
    ''' </summary>
    Function TraeMapas_1_50000( _
    ByVal tipo As TIPOS, _
    ByVal posx As Integer, _
    ByVal posy As Integer, _
    ByVal zona As Integer, _
    ByVal dimx As Integer, _
    ByVal dimy As Integer, _
    ByVal resolucion As Double, _
    ByVal conlogo As Boolean)

        Dim baseM As Bitmap
        Dim BaseDibujo As Bitmap

        Dim c1 As Coordenadas
        Dim c2 As Coordenadas
        Dim c3 As Coordenadas
        Dim c4 As Coordenadas

        Dim ancho As Double
        Dim alto As Double

        Dim vi As Integer
        Dim vj As Integer
        Dim vih As Integer
        Dim vjh As Integer

        Dim custom_gx As Graphics
        Dim i As Integer

        Dim iw As Integer
        Dim jw As Integer

        Dim nombrefichero As String
        Dim porcentaje As Integer = 0

        ' Ground size of one tile, used to scale each tile into output pixels.
        ancho = WP * Me.resorigen(tipo)
        alto = HP * Me.resorigen(tipo)

        If Not conlogo Then
            i = 1
        Else
            i = 0
        End If

        System.GC.Collect()

        ' posx / 1024 × 4 equals posx / 256, so this is the column holding the left edge: with
        ' resorigen 2 (edge 512) and posx 400000, 781.25 floors to 781. vjh is the row of the
        ' bottom edge, vih the column of the right edge and vj the row of the top edge.
        vi = CType(Math.Floor((posx / (1024) * 4) / resorigen(tipo)), Integer)
        vjh = CType(Math.Floor(((posy - dimy) / (1024) * 4) / resorigen(tipo)), Integer)

        vih = CType(Math.Floor(((posx + dimx) / (1024) * 4) / resorigen(tipo)), Integer)
        vj = CType(Math.Floor((posy / (1024) * 4) / resorigen(tipo)), Integer)

        ' Tile size in output pixels: with a 512-unit edge and resolucion 4, each tile is drawn
        ' 128 pixels square. CType rounds to the nearest integer rather than truncating.
        iw = CType((ancho) / resolucion, Integer)
        jw = CType((alto) / resolucion, Integer)

        ' Bitmap sized to the requested area, again rounded by CType. A zero or negative size
        ' makes the Bitmap constructor throw, which escapes to start and reaches Failed.
        BaseDibujo = New Bitmap(CType((dimx) / resolucion, Integer), CType((dimy) / resolucion, Integer), PixelFormat.Format24bppRgb)
        custom_gx = Graphics.FromImage(BaseDibujo)
        Dim cont As Integer = 0

        Dim posxtmp As Integer
        Dim posytmp As Integer

        ' Pixel offset of column vi from the left edge, zero or negative so the first tile is
        ' clipped: (781 × 512 − 400000) / 4 = −32. The row offset is measured from the top of row
        ' vj, which lies at (vj + 1) tiles; with posy 4500000, vj is 8789 and −(8790 × 512 −
        ' 4500000) / 4 gives −120.
        posxtmp = CType(Math.Floor((((vi * resorigen(tipo)) / (4) * (1024)) - posx) / resolucion), Integer)
        posytmp = CType(Math.Floor(-(((vj + 1) * resorigen(tipo)) / (4) * (1024) - posy) / resolucion), Integer)

        Dim x As Integer
        Dim y As Integer

        ' Rows are walked from the top row down to the bottom one, so northing falls as image y
        ' grows; the column offset is reset at the start of each row.
        For y = vj To vjh Step -1
            posxtmp = CType(Math.Floor((((vi * resorigen(tipo)) / (4) * (1024)) - posx) / resolucion), Integer)

            For x = vi To vih

                ' Checked before each tile: a stop frees the drawing objects, clears the display
                ' and returns False, which start reports as Completed(True).
                If Me.mController.Running = False Then
                    custom_gx.Dispose()
                    custom_gx = Nothing
                    BaseDibujo.Dispose()
                    BaseDibujo = Nothing
                    mController.Display(Nothing, 0)
                    Return (False)
                End If
                baseM = Nothing
                GC.Collect()
                ' resorigen(tipo) becomes TraeTile's resolucion argument and so {2} of the
                ' request.
                baseM = TraeTile(tipo, x, y, resorigen(tipo), zona)
                If Not baseM Is Nothing Then
                    ' Each tile is stretched to iw by jw pixels; parts beyond the bitmap's edges
                    ' are clipped.
                    custom_gx.DrawImage(baseM, posxtmp, posytmp, iw, jw)
                    cont = cont + 1

                    posxtmp += iw

                    ' Share of tiles drawn, rounded: with 3 rows by 4 columns, the 5th tile gives
                    ' 5 × 100 / 12 ≈ 41.7, shown as 42.
                    porcentaje = CType(cont * 100 / ((vj - vjh + 1) * (vih - vi + 1)), Integer)
                    mController.Display(baseM, porcentaje)
                    baseM = Nothing
                Else
                    ' A Nothing tile means TraeTile ran out of attempts or saw a stop; either way
                    ' this error is reported and the whole map is abandoned.
                    mController.Failed(New Exception("Error en conexión al servidor" & vbCrLf & "Si tienes Proxy y no está configurado, hazlo en el Menú Avanzado->Configurar Proxy"))
                    Return (False)
                End If

            Next
            ' The next row starts jw pixels lower.
            posytmp += jw


        Next

        custom_gx.Dispose()
        custom_gx = Nothing
        baseM = Nothing

        ' Base name for both outputs is zone_posx_posy plus a suffix for the kind; a tipo matching
        ' no Case leaves it Nothing, which concatenates as an empty string.
        Select Case tipo
            Case TIPOS.ORTO
                nombrefichero = CStr(zona) & "_" & CStr(posx) & "_" & CStr(posy) & "_O"
            Case TIPOS.MTN_25
                nombrefichero = CStr(zona) & "_" & CStr(posx) & "_" & CStr(posy) & "_T25"
            Case TIPOS.MTN_200
                nombrefichero = CStr(zona) & "_" & CStr(posx) & "_" & CStr(posy) & "_T200"
            Case TIPOS.MTN_2000
                nombrefichero = CStr(zona) & "_" & CStr(posx) & "_" & CStr(posy) & "_T2000"
        End Select

        porcentaje = 100
        ' baseM is Nothing here, so this final call only reports 100 percent.
        mController.Display(baseM, porcentaje)
        ' The corners go clockwise from the upper-left: c1 upper-left, c2 upper-right, c3
        ' lower-right, c4 lower-left. Each is converted by ToGeo before its lon and lat are read.
        c1 = New Coordenadas()
        c2 = New Coordenadas()
        c3 = New Coordenadas()
        c4 = New Coordenadas()


        c1.Huso = zona
        c1.UTMX = posx
        c1.UTMY = posy

        c2.Huso = zona
        c2.UTMX = posx + dimx
        c2.UTMY = posy

        c3.Huso = zona
        c3.UTMX = (posx + dimx)
        c3.UTMY = (posy - dimy)

        c4.Huso = zona
        c4.UTMX = (posx)
        c4.UTMY = (posy - dimy)

        c1.ToGeo()
        c2.ToGeo()
        c3.ToGeo()
        c4.ToGeo()

        ' Any failure in reading the template or writing either file is reported through Failed
        ' and returns False.
        Try
            Dim resourcereader As New System.Resources.ResourceManager("Sigpac01.Mapa", Me.GetType().Assembly)
            Dim strMap As String
            Dim sb As Text.StringBuilder
            Dim conf As Globalization.NumberFormatInfo


            strMap = resourcereader.GetString("MapaTemp")
            sb = New Text.StringBuilder()
            ' The en-US number format keeps the decimal separator a period for the coordinates and
            ' resolution, whatever the machine's culture.
            conf = New Globalization.CultureInfo("en-US", False).NumberFormat

            ' Template arguments: {0} JPEG name, {1} {2} upper-left, {3} zone, {4} {5}
            ' lower-right, {6} {7} last pixel column and row, {8} to {15} lon and lat of c1 to c4,
            ' {16} resolution.
            sb.AppendFormat(strMap, nombrefichero + ".jpg", posx, posy, zona, (posx + dimx), (posy - dimy), BaseDibujo.Width - 1, BaseDibujo.Height - 1, c1.lon.ToString(conf), c1.lat.ToString(conf), c2.lon.ToString(conf), c2.lat.ToString(conf), c3.lon.ToString(conf), c3.lat.ToString(conf), c4.lon.ToString(conf), c4.lat.ToString(conf), resolucion.ToString(conf))
            Dim sMap As String = sb.ToString()
            ' Both outputs go to the root of drive C under the same base name, replacing earlier
            ' files of that name.
            Dim sw As New StreamWriter("c:\" + nombrefichero + ".map")
            sw.Write(sMap)
            sw.Close()

            ' JPEG quality 50 on a 0 to 100 scale.
            SaveBitmap(BaseDibujo, 50, "c:\" + nombrefichero + ".jpg")
            BaseDibujo.Dispose()
            BaseDibujo = Nothing
            GC.Collect()
            Return (True)
        Catch ex As Exception
            mController.Failed(ex)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Encodes bm as JPEG at quality q to the path name; the caller ignores the return value.
    ''' </summary>
    Private Function SaveBitmap(ByRef bm As Bitmap, ByVal q As Integer, ByVal name As String) As Bitmap
        Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters
        Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo

        ' Create an EncoderParameters object.
        ' An EncoderParameters object has an array of EncoderParameter
        ' objects. In this case, there is only one
        ' EncoderParameter object in the array.
        myEncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)

        myEncoderParameter = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, q)
        myEncoderParameters.Param(0) = myEncoderParameter
        myImageCodecInfo = GetEncoderInfo("image/jpeg")
        bm.Save(name, myImageCodecInfo, myEncoderParameters)
    End Function

    ''' <summary>
    ''' Scans the installed encoders and returns the first whose MimeType matches exactly.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimetype As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders As ImageCodecInfo()
        encoders = ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length
            If encoders(j).MimeType = mimetype Then
                Return encoders(j)
            End If
        Next j
    End Function 'GetEncoderInfo

    ''' <summary>
    ''' Fetches one tile image by column i and row j, trying up to ten times. After a failed attempt
    ''' it sleeps 20 s times that attempt's number, from 20 s after the first up to 200 s after the
    ''' tenth, about 18 minutes in all. Only after the sleep does it check Running. Returns Nothing
    ''' when every attempt fails or a stop is seen.
    ''' </summary>
    Function TraeTile(ByVal tipo As TIPOS, ByVal i As Integer, ByVal j As Integer, ByVal resolucion As Double, ByVal zona As Integer) As Bitmap
        Dim sbsalida As System.Text.StringBuilder
        sbsalida = New System.Text.StringBuilder()


        Dim myWebReq As WebRequest
        Dim myWebResp As WebResponse
        Dim streamResponse As System.IO.Stream
        Dim contadorerrores As Integer

        contadorerrores = 10
        TraeTile = Nothing

        ' The URL is built once and reused on each attempt; resolucion 0.5 sends 500 as {2}.
        sbsalida.AppendFormat(QueryFormat, nombremapas(tipo), zona, (1000 * resolucion), i, j)

        Do While contadorerrores > 0
            Try
                myWebReq = HttpWebRequest.Create(sbsalida.ToString)
                ' Each attempt waits at most 40 s for a response.
                myWebReq.Timeout = 40000
                ' Proxy per MiProxy_Conf.tipo: none, the system default, or a custom host and
                ' port, the last two with the current user's credentials. Any other value keeps
                ' the request's default proxy.
                Select Case MiProxy_Conf.tipo
                    Case TIPOPROXY.NOPROXY
                        myWebReq.Proxy = GlobalProxySelection.GetEmptyWebProxy
                    Case TIPOPROXY.EXPLORER
                        myWebReq.Proxy = WebProxy.GetDefaultProxy()
                        myWebReq.Proxy.Credentials = CredentialCache.DefaultCredentials
                    Case TIPOPROXY.CUSTOM
                        myWebReq.Proxy = New WebProxy(MiProxy_Conf.httpproxy, MiProxy_Conf.puerto)
                        myWebReq.Proxy.Credentials = CredentialCache.DefaultCredentials
                End Select

                myWebResp = myWebReq.GetResponse
                ' Any content type other than exactly image/jpeg, including one with parameters
                ' appended, counts as a failed attempt.
                If Not myWebResp.ContentType = "image/jpeg" Then
                    System.Threading.Thread.Sleep(20000 * (11 - contadorerrores))
                    contadorerrores -= 1
                    TraeTile = Nothing
                    If Not myWebResp Is Nothing Then
                        myWebResp.Close()
                        myWebResp = Nothing
                    End If
                    If mController.Running = False Then
                        contadorerrores = 0
                    End If
                    myWebReq = Nothing
                    Continue Do
                End If
                streamResponse = myWebResp.GetResponseStream
                TraeTile = New Bitmap(streamResponse)
                streamResponse.Close()
                streamResponse = Nothing
                myWebResp.Close()
                ' Success ends the loop with the decoded tile as the result.
                contadorerrores = 0
            Catch e As Exception
                ' A body cut short or an image that can't be decoded counts as a failed attempt too.
                ' An HTTP error status carries its own response, which holds a connection until closed.
                TryCast(e, WebException)?.Response?.Close()
                ' Same wait as for a wrong content type: 11 − contadorerrores is the number of the
                ' attempt that just failed.
                System.Threading.Thread.Sleep(20000 * (11 - contadorerrores))
                TraeTile = Nothing
                contadorerrores -= 1
                If contadorerrores = 8 Then
                    contadorerrores = 8
                End If
                If Not myWebResp Is Nothing Then
                    myWebResp.Close()
                    myWebResp = Nothing
                End If
                If (Me.mController.Running = False) Then
                    contadorerrores = 0
                End If
                myWebReq = Nothing
            End Try
        Loop

    End Function

    ''' <summary>
    ''' Uses the same retry rules as TraeTile. QueryFormat receives the map name, zona, the source
    ''' resolution and the column and row of the tile that holds posx, posy, as in TraeMapas_1_50000.
    ''' </summary>
    Function TraeMapaBasico( _
    ByVal tipo As TIPOS, _
    ByVal posx As Integer, _
    ByVal posy As Integer, _
    ByVal zona As Integer) As Bitmap

        Dim sbsalida As System.Text.StringBuilder
        sbsalida = New System.Text.StringBuilder()

        Dim myWebReq As WebRequest
        Dim myWebResp As WebResponse
        Dim streamResponse As System.IO.Stream
        Dim contadorerrores As Integer

        contadorerrores = 10
        TraeMapaBasico = Nothing


        ' With resorigen 16 the tile edge is 4096, so posx 400000 gives column 97 and {2} is
        ' 16000.
        sbsalida.AppendFormat(QueryFormat, nombremapas(tipo), zona, (1000 * resorigen(tipo)), Math.Floor(posx / (WP * resorigen(tipo))), Math.Floor(posy / (HP * resorigen(tipo))))


        Do While contadorerrores > 0
            Try
                myWebReq = HttpWebRequest.Create(sbsalida.ToString)
                myWebReq.Timeout = 40000
                Select Case MiProxy_Conf.tipo
                    Case TIPOPROXY.NOPROXY
                        myWebReq.Proxy = GlobalProxySelection.GetEmptyWebProxy
                    Case TIPOPROXY.EXPLORER
                        myWebReq.Proxy = WebProxy.GetDefaultProxy()
                        myWebReq.Proxy.Credentials = CredentialCache.DefaultCredentials
                    Case TIPOPROXY.CUSTOM
                        myWebReq.Proxy = New WebProxy(MiProxy_Conf.httpproxy, MiProxy_Conf.puerto)
                        myWebReq.Proxy.Credentials = CredentialCache.DefaultCredentials
                End Select

                myWebResp = myWebReq.GetResponse
                If Not myWebResp.ContentType = "image/jpeg" Then
                    System.Threading.Thread.Sleep(20000 * (11 - contadorerrores))
                    contadorerrores -= 1
                    TraeMapaBasico = Nothing
                    If Not myWebResp Is Nothing Then
                        myWebResp.Close()
                        myWebResp = Nothing
                    End If
                    If mController.Running = False Then
                        contadorerrores = 0
                    End If
                    myWebReq = Nothing
                    Continue Do
                End If
                streamResponse = myWebResp.GetResponseStream
                TraeMapaBasico = New Bitmap(streamResponse)
                streamResponse.Close()
                streamResponse = Nothing
                myWebResp.Close()
                contadorerrores = 0
            Catch e As Exception
                ' A body cut short or an image that can't be decoded counts as a failed attempt too.
                ' An HTTP error status carries its own response, which holds a connection until closed.
                TryCast(e, WebException)?.Response?.Close()
                System.Threading.Thread.Sleep(20000 * (11 - contadorerrores))
                TraeMapaBasico = Nothing
                contadorerrores -= 1
                If contadorerrores = 8 Then
                    contadorerrores = 8
                End If
                If Not myWebResp Is Nothing Then
                    myWebResp.Close()
                    myWebResp = Nothing
                End If
                If (Me.mController.Running = False) Then
                    contadorerrores = 0
                End If
                myWebReq = Nothing
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Downloads the same tile 1 + pasadas times and, pixel by pixel, keeps whichever color's hue
    ''' lies farther from 60 degrees, so pixels near that hue give way to later downloads that
    ''' differ there. pasadas 0 returns the first download unchanged, and any failed download
    ''' returns Nothing.
    ''' </summary>
    Function TraeMapaBasico_SinLogo( _
                        ByVal tipo As TIPOS, _
                        ByVal posx As Integer, _
                        ByVal posy As Integer, _
                        ByVal zona As Integer, _
                        ByVal pasadas As Integer) As Bitmap

        Dim mibasemapa As Bitmap

        mibasemapa = TraeMapaBasico(tipo, posx, posy, zona)
        If mibasemapa Is Nothing Then
            Return (Nothing)
        End If

        If (pasadas = 0) Then
            Return (mibasemapa)
        End If

        Dim i As Integer
        Dim j As Integer

        Dim cborra As Color
        cborra = Color.Black

        For i = 0 To pasadas - 1
            Dim mibase As Bitmap

            mibase = TraeMapaBasico(tipo, posx, posy, zona)
            If mibase Is Nothing Then
                Return (Nothing)
            End If

            For j = 0 To mibasemapa.Height - 1
                For k As Integer = 0 To mibasemapa.Width - 1
                    Dim c1, c2 As Color
                    Dim dif1, dif2 As Double
                    Dim nm1, nm2 As Single
                    c1 = mibasemapa.GetPixel(k, j)
                    c2 = mibase.GetPixel(k, j)
                    nm1 = c1.GetHue
                    nm2 = c2.GetHue
                    ' Hues above 240 are measured to 60 by way of 360: hue 300 gives 420 − 300 =
                    ' 120. Other hues use the plain distance, so gray (hue 0) gives 60.
                    If nm1 > 240 Then
                        dif1 = 420 - nm1
                    Else
                        dif1 = Math.Abs(nm1 - 60)
                    End If
                    If nm2 > 240 Then
                        dif2 = 420 - nm2
                    Else
                        dif2 = Math.Abs(nm2 - 60)
                    End If
                    ' Example: a kept hue of 58 (distance 2) against a new hue of 200 (distance
                    ' 140) takes the new pixel; on a tie the kept pixel stays.
                    If (dif1 < dif2) Then
                        mibasemapa.SetPixel(k, j, c2)
                    End If
                Next
            Next
            mibase = Nothing
        Next

        Return (mibasemapa)

    End Function

End Class
