Imports Sigpac01

Public Class ListaTests

    Private Shared Function Mapas(ByVal f As Form1) As String()
        Return f.LBMapas.Items.Cast(Of mapa)().Select(Function(m) m.posx & "," & m.posy & "," & m.dimx & "," & m.dimy).ToArray()
    End Function

    <Fact>
    Public Sub Anadir_RechazaLosDatosMalos_YAnadeElMapa()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Dim casos = {({"TBCx", "42300", "La coordenada X debe tener 6 dígitos"}),
                                        ({"TBCx", "42a000", "La coordenada X debe se numérica"}),
                                        ({"TBCy", "447400", "La coordenada Y debe tener 7 dígitos"}),
                                        ({"TBCy", "447a000", "La coordenada Y debe se numérica"}),
                                        ({"TBDimX", "1,5", "La dimension horizontal debe ser numerica"}),
                                        ({"TBDimY", "x", "La dimension vertical debe ser numerica"})}
                           For Each c In casos
                               Dim caja As TextBox = CType(f.Controls.Find(c(0), True)(0), TextBox)
                               Dim antes As String = caja.Text
                               caja.Text = c(1)
                               Dim mensajes = UI.CierraMensajes()
                               f.BAddMapBatch.PerformClick()
                               Assert.Equal(c(2), mensajes.Single())
                               Assert.Equal(0, f.LBMapas.Items.Count)
                               caja.Text = antes
                           Next

                           f.CBTipo.SelectedIndex = 1
                           f.BAddMapBatch.PerformClick()
                           Assert.Equal("Mapas a traer: 1", f.LabelList.Text)
                           Assert.Equal("Z: 30 X= 423000 Y= 4474000 DX= 1000 DY= 1000 Res: 2 ORTO", f.LBMapas.Items(0).ToString())
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Origen_UnoSoloMarcado_YMueveLaEsquina()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           f.cb22.Checked = True
                           Assert.False(f.cb11.Checked)
                           f.cb21.Checked = True
                           Assert.False(f.cb22.Checked)
                           f.cb22.Checked = True
                           f.TBDimX.Text = "2"
                           f.TBDimY.Text = "2"
                           f.BAddMapBatch.PerformClick()
                           Assert.Equal({"422000,4475000,2000,2000"}, Mapas(f))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub CuadriculaRapida_DesdeLaEsquinaElegida()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           f.cb22.Checked = True
                           f.TBCx.Text = ""
                           Dim mensajes = UI.CierraMensajes()
                           f.MenuItem2x2.PerformClick()
                           Assert.Equal("La coordenada X debe tener 6 dígitos", mensajes.Single())
                           f.TBCx.Text = "423000"
                           f.MenuItem2x2.PerformClick()
                           Assert.Equal({"422000,4475000,1500,1500", "422000,4474000,1500,1500",
                                         "423000,4475000,1500,1500", "423000,4474000,1500,1500"}, Mapas(f))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub DialogoCuadricula_AceptarAnadeLasCeldas_CancelarNinguna()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Dim cuenta As String = Nothing
                           UI.Responde("FCuadricula", Sub(d)
                                                          Dim c = CType(d, FCuadricula)
                                                          c.arcc(1, 0).Checked = True
                                                          c.arcc(0, 2).Checked = True
                                                          cuenta = c.TBNumMapas.Text
                                                          c.pbok.PerformClick()
                                                      End Sub)
                           f.MenuCuadricula.PerformClick()
                           Assert.Equal("2", cuenta)
                           Assert.Equal({"423000,4472000,1500,1500", "424000,4474000,1500,1500"}, Mapas(f))

                           UI.Responde("FCuadricula", Sub(d)
                                                          CType(d, FCuadricula).arcc(3, 3).Checked = True
                                                          CType(d, FCuadricula).pbcancel.PerformClick()
                                                      End Sub)
                           f.MenuCuadricula.PerformClick()
                           Assert.Equal(2, f.LBMapas.Items.Count)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Quitar_BorraLosElegidos_YBorrarListaTodos()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           f.MenuItem2x2.PerformClick()
                           f.LBMapas.ClearSelected()
                           f.LBMapas.SetSelected(1, True)
                           f.LBMapas.SetSelected(2, True)
                           f.BQuitaMapaBatch.PerformClick()
                           Assert.Equal({"423000,4474000,1500,1500", "424000,4473000,1500,1500"}, Mapas(f))
                           Assert.Equal("Mapas a traer: 2", f.LabelList.Text)
                           f.MenuDeleteList.PerformClick()
                           Assert.Equal(0, f.LBMapas.Items.Count)
                           Assert.Equal("Mapas a traer: 0", f.LabelList.Text)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub AcercaDe_MuestraLaVersion()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           Dim mensajes = UI.CierraMensajes()
                           f.MenuAcerca.PerformClick()
                           Assert.Contains("Version 1.06", mensajes.Single())
                       End Using
                   End Sub)
    End Sub

End Class
