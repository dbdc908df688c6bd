Imports System.IO
Imports Sigpac01

Public Class ConfiguracionTests

    <Fact>
    Public Sub Configuracion_GuardaElProxyYElFichero_YRechazaPuertosMalos()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           MiProxy_Conf.tipo = TIPOPROXY.NOPROXY
                           MiProxy_Conf.httpproxy = ""
                           MiProxy_Conf.puerto = 80
                           MiProxy_Conf.SaveProfile()
                           Dim mensajes As New List(Of String)
                           UI.Responde("FProxy", Sub(d)
                                                     Dim p = CType(d, FProxy)
                                                     Assert.False(p.TBPuerto.Enabled)
                                                     p.RBCustom.Checked = True
                                                     Assert.True(p.TBProxy.Enabled AndAlso p.TBPuerto.Enabled)
                                                     p.TBProxy.Text = "proxy.local"
                                                     p.TBFichero.Text = "otro.kik"
                                                     For Each puerto In {"abc", "65537"}
                                                         p.TBPuerto.Text = puerto
                                                         Dim m = UI.CierraMensajes()
                                                         p.BOK.PerformClick()
                                                         mensajes.AddRange(m)
                                                         Assert.Equal({TIPOPROXY.NOPROXY, ""}, {MiProxy_Conf.tipo, MiProxy_Conf.httpproxy})
                                                         MiProxy_Conf.LoadProfile()
                                                         Assert.Equal(TIPOPROXY.NOPROXY, MiProxy_Conf.tipo)
                                                     Next
                                                     p.TBPuerto.Text = ""
                                                     p.RBSin.Checked = True
                                                     Dim sinMensaje = UI.CierraMensajes()
                                                     p.BOK.PerformClick()
                                                     Assert.Empty(sinMensaje)
                                                     p.RBCustom.Checked = True
                                                     p.TBPuerto.Text = "3128"
                                                     p.BOK.PerformClick()
                                                 End Sub)
                           f.MenuProxy.PerformClick()
                           Assert.Equal({"El puerto debe ser numérico", "El puerto debe estar entre 0 y 65.535"}, mensajes)

                           MiProxy_Conf.tipo = TIPOPROXY.NOPROXY
                           MiProxy_Conf.LoadProfile()
                           Assert.Equal(TIPOPROXY.CUSTOM, MiProxy_Conf.tipo)
                           Assert.Equal("proxy.local", MiProxy_Conf.httpproxy)
                           Assert.Equal(3128, MiProxy_Conf.puerto)
                           Assert.Equal("otro.kik", MiProxy_Conf.fichpuntos)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Buscar_FiltraElFichero_YPoneElLugarEnLaVentana()
        UI.Ejecuta(Sub()
                       Using f As Form1 = UI.AbreForm1()
                           MiProxy_Conf.fichpuntos = ""
                           Dim mensajes = UI.CierraMensajes()
                           f.BSearch.PerformClick()
                           Assert.StartsWith("El fichero de nombres no está configurado", mensajes.Single())
                           Assert.Equal(1, Application.OpenForms.Count)

                           MiProxy_Conf.fichpuntos = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ciudades.kik")
                           MiProxy_Conf.SaveFilesProfile()
                           Using r As StreamReader = FSearch.LocatePointFile()
                               Assert.Equal("punto" & vbTab & "tipo" & vbTab & "x" & vbTab & "y" & vbTab & "zona", r.ReadLine())
                           End Using

                           UI.Responde("FSearch", Sub(d)
                                                      Dim s = CType(d, FSearch)
                                                      Dim vista As DataView = CType(s.DGDatos.DataSource, DataTable).DefaultView
                                                      Assert.Equal(10, vista.Count)
                                                      s.TBPunto.Text = "Santiago*"
                                                      UI.Espera(Function() vista.Count = 0)
                                                      s.BOK.PerformClick()
                                                      Assert.Equal(DialogResult.None, s.DialogResult)
                                                      s.TBPunto.Text = "Santiago"
                                                      UI.Espera(Function() vista.Count = 1)
                                                      s.BOK.PerformClick()
                                                  End Sub)
                           f.BSearch.PerformClick()
                           Assert.Equal("537212", f.TBCx.Text)
                           Assert.Equal("4747862", f.TBCy.Text)
                           Assert.Equal("29", CStr(f.CBZona.SelectedItem))
                       End Using
                   End Sub)
    End Sub

End Class
