Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Un solo hilo de interfaz para todas las pruebas (Mono admite uno). Ejecuta corre cada prueba
''' en él; Responde contesta desde un temporizador a la ventana modal que abra la prueba.
''' </summary>
Public Module UI
    Private hilo As Control
    Private falloDialogo As Exception
    Private respuestas As New List(Of System.Windows.Forms.Timer)

    Public Sub Ejecuta(ByVal accion As Action)
        If hilo Is Nothing Then
            ' El registro de Mono (HKLM) de las pruebas va a una carpeta temporal, no al de la máquina.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), "sigpac01-registro-" & Guid.NewGuid().ToString("N")))
            Dim listo As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    hilo = New Control()
                                    hilo.CreateControl()
                                    listo.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            listo.WaitOne()
        End If
        Dim fallo As Exception = Nothing
        hilo.Invoke(New MethodInvoker(Sub()
                                          Try
                                              accion()
                                          Catch ex As Exception
                                              fallo = ex
                                          End Try
                                          ' Una respuesta que no llegó a usarse no pasa a la prueba siguiente.
                                          respuestas.ForEach(Sub(r) r.Stop())
                                      End Sub))
        If falloDialogo IsNot Nothing Then fallo = falloDialogo
        falloDialogo = Nothing
        If fallo IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fallo).Throw()
    End Sub

    ''' <summary>
    ''' Cuando se abra una ventana cuyo tipo se llame nombreTipo, llama a respuesta con ella.
    ''' </summary>
    Public Sub Responde(ByVal nombreTipo As String, ByVal respuesta As Action(Of Form))
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = 100
        respuestas.Add(t)
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = nombreTipo AndAlso f.Visible Then
                                       t.Stop()
                                       Try
                                           respuesta(f)
                                       Catch ex As Exception
                                           falloDialogo = ex
                                           f.Close()
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Cierra el próximo MessageBox y devuelve su texto a través de la lista.
    ''' </summary>
    Public Function CierraMensajes() As List(Of String)
        Dim textos As New List(Of String)
        Responde("MessageBoxForm", Sub(f)
                                        textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                        f.Close()
                                    End Sub)
        Return textos
    End Function

    Private puerto As Integer

    ''' <summary>
    ''' Arranca una vez el servidor de teselas sustituto en un puerto libre y apunta a él el proxy.
    ''' </summary>
    Public Sub UsaServidor()
        If puerto = 0 Then
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            Dim t As New Thread(Sub() TileServer.TileServer.Main({CStr(puerto)}))
            t.IsBackground = True
            t.Start()
            Thread.Sleep(500)
        End If
        Sigpac01.MiProxy_Conf.tipo = Sigpac01.TIPOPROXY.CUSTOM
        Sigpac01.MiProxy_Conf.httpproxy = "127.0.0.1"
        Sigpac01.MiProxy_Conf.puerto = puerto
    End Sub

    Public Sub Espera(ByVal condicion As Func(Of Boolean))
        Dim fin As Date = Now.AddSeconds(60)
        Do Until condicion() OrElse Now > fin
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.True(condicion())
    End Sub

    Public Function AbreForm1() As Sigpac01.Form1
        Dim f As New Sigpac01.Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Module
