Imports Sigpac01

''' <summary>
''' Each test passes its body as a lambda to UI.Ejecuta, and the form tests open Form1 through
''' UI.AbreForm1 inside Using so it is disposed even when an assert fails.
''' </summary>
Public Class VentanaTests

    <Fact>
    Public Sub Carga_PoneLosValoresIniciales_YLeeElPerfil()
        UI.Ejecuta(Sub()
                       MiProxy_Conf.tipo = TIPOPROXY.CUSTOM
                       MiProxy_Conf.httpproxy = "127.0.0.1"
                       MiProxy_Conf.puerto = 8123
                       MiProxy_Conf.fichpuntos = "ciudades.kik"
                       ' The profile is saved with custom values, then tipo, httpproxy and
                       ' fichpuntos are cleared in memory, so the later proxy asserts only pass if
                       ' opening the form reads them back from the saved profile.
                       MiProxy_Conf.SaveProfile()
                       MiProxy_Conf.tipo = TIPOPROXY.NOPROXY
                       MiProxy_Conf.httpproxy = ""
                       MiProxy_Conf.fichpuntos = ""

                       Using f As Form1 = UI.AbreForm1()
                           Assert.Equal("Descarga de Mapas", f.Text)
                           Assert.Equal("423000", f.TBCx.Text)
                           Assert.Equal("4474000", f.TBCy.Text)
                           Assert.Equal("30", CStr(f.CBZona.SelectedItem))
                           Assert.Equal("1", f.TBDimX.Text)
                           Assert.Equal("1", f.TBDimY.Text)
                           Assert.Equal("TOPOGRÁFICO", CStr(f.CBTipo.SelectedItem))
                           ' NRes.Text is converted with CDbl, so the check compares the value and
                           ' ignores how the number is formatted.
                           Assert.Equal(4.0, CDbl(f.NRes.Text))
                           Assert.Equal(0, f.CBLogo.SelectedIndex)
                           Assert.NotNull(f.PBMapa2.Image)
                           Assert.Equal(TIPOPROXY.CUSTOM, MiProxy_Conf.tipo)
                           Assert.Equal("127.0.0.1", MiProxy_Conf.httpproxy)
                           Assert.Equal(8123, MiProxy_Conf.puerto)
                           Assert.Equal("ciudades.kik", MiProxy_Conf.fichpuntos)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub NombreTamanoYResolucion_SeActualizanAlEscribir()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Assert.Equal("C:\30_423000_4474000_T25", f.tbnombremapa.Text)
                           Assert.Equal("187500", f.TBSizemem.Text)
                           ' A non-numeric width must give a size of "0" rather than throw.
                           f.TBDimX.Text = "x"
                           Assert.Equal("0", f.TBSizemem.Text)

                           ' Changing the type also changes the allowed resolution and resets it.
                           ' Index 1 gives a range of 0.5 to 8 and a value of 2, and the map name
                           ' suffix becomes O. Going back to index 0 raises the minimum to 2 and
                           ' the value to 4.
                           f.CBTipo.SelectedIndex = 1
                           Assert.Equal("C:\30_423000_4474000_O", f.tbnombremapa.Text)
                           Assert.Equal(0.5D, f.NRes.Minimum)
                           Assert.Equal(8D, f.NRes.Maximum)
                           Assert.Equal(2.0, CDbl(f.NRes.Text))
                           f.CBTipo.SelectedIndex = 0
                           Assert.Equal(2D, f.NRes.Minimum)
                           Assert.Equal(4.0, CDbl(f.NRes.Text))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub MiBitmap_PoneCadaFilaEnSuSitio()
        UI.Ejecuta(Sub()
                       Dim pb As New PictureBox()
                       ' The 20 bytes 0, 10, …, 190 fill a 10x2 image: the first row is 0..90 and
                       ' the second is 100..190.
                       Dim datos(19) As Byte
                       For k As Integer = 0 To 19
                           datos(k) = CByte(k * 10)
                       Next
                       Dim bmp As Byte() = Nothing
                       Assert.True(New MiBitmap.fpBitmapClass.fingerprintBmp().updatePicture(10, 2, datos, pb, bmp))
                       ' The pixel data offset at byte 10 is the 14-byte file header, plus the
                       ' 40-byte info header, plus a 1024-byte palette of 256 four-byte entries.
                       Assert.Equal(14 + 40 + 1024, BitConverter.ToInt32(bmp, 10))
                       ' Las filas del BMP van de abajo arriba, con 10 bytes y 2 de relleno cada una.
                       Dim imagen As System.Drawing.Bitmap = CType(pb.Image, System.Drawing.Bitmap)
                       ' The top image row shows datos(10)=100 and the next row shows datos(0)=0,
                       ' so the first input row is drawn at the bottom.
                       Assert.Equal({100, 0}, {imagen.GetPixel(0, 0).R, imagen.GetPixel(0, 1).R})
                       pb.Dispose()
                   End Sub)
    End Sub

End Class
