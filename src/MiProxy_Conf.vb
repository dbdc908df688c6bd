''' <summary>
''' Keeps the proxy settings and the fichpuntos path as shared fields, loaded from and saved to the
''' local machine registry under SOFTWARE\GartabexSigpac. LoadProfile fills the fields from the
''' PROXYCONF and FILES subkeys. When a key is absent, it writes default values through the save
''' methods. SaveProfile writes both groups.
''' </summary>
Public Enum TIPOPROXY
    NOPROXY = 0
    EXPLORER = 1
    CUSTOM = 2
End Enum

Public Class MiProxy_Conf

    Public Shared tipo As TIPOPROXY
    Public Shared httpproxy As String
    Public Shared puerto As Integer
    Public Shared fichpuntos As String

    Shared Function LoadProfile() As Boolean
        Dim r As Microsoft.Win32.RegistryKey

        r = Microsoft.Win32.Registry.LocalMachine
        r = r.OpenSubKey("SOFTWARE")
        r = r.OpenSubKey("GartabexSigpac")
        ' A missing key gets the defaults of no proxy, an empty host and port 80, and these are
        ' saved so that later loads find them.
        If r Is Nothing Then 'No existe la Key del Proxy
            'Creamos uno por defecto
            tipo = TIPOPROXY.NOPROXY
            httpproxy = ""
            puerto = 80
            SaveProxyProfile()
        Else
            r = r.OpenSubKey("PROXYCONF")
            If r Is Nothing Then ' No existe la key de proxy
                tipo = TIPOPROXY.NOPROXY
                httpproxy = ""
                puerto = 80
                SaveProxyProfile()
            Else
                ' SaveProxyProfile stores TIPO as an integer, so this cast maps it back to 0, 1 or
                ' 2.
                tipo = CType(r.GetValue("TIPO"), TIPOPROXY)
                httpproxy = CStr(r.GetValue("HTTPPROXY"))
                puerto = CInt(r.GetValue("PUERTO"))
            End If
        End If

        ' Navigation starts again from LocalMachine because r was moved into PROXYCONF above.
        r = Microsoft.Win32.Registry.LocalMachine
        r = r.OpenSubKey("SOFTWARE")
        r = r.OpenSubKey("GartabexSigpac")
        r = r.OpenSubKey("FILES")
        If r Is Nothing Then
            fichpuntos = ""
            SaveFilesProfile()
        Else
            fichpuntos = CStr(r.GetValue("PUNTOS"))
        End If

    End Function

    Shared Function SaveProxyProfile() As Boolean
        Dim r As Microsoft.Win32.RegistryKey

        r = Microsoft.Win32.Registry.LocalMachine
        ' CreateSubKey needs write access, so SOFTWARE is opened writable.
        r = r.OpenSubKey("SOFTWARE", True)
        r = r.CreateSubKey("GartabexSigpac")
        r = r.CreateSubKey("PROXYCONF")

        r.SetValue("TIPO", CInt(tipo))
        r.SetValue("HTTPPROXY", httpproxy)
        r.SetValue("PUERTO", puerto)

    End Function

    Shared Function SaveFilesProfile() As Boolean
        Dim r As Microsoft.Win32.RegistryKey

        r = Microsoft.Win32.Registry.LocalMachine
        r = r.OpenSubKey("SOFTWARE", True)
        r = r.CreateSubKey("GartabexSigpac")
        r = r.CreateSubKey("FILES")

        r.SetValue("PUNTOS", fichpuntos)

    End Function


    Shared Function SaveProfile() As Boolean
        SaveFilesProfile()
        SaveProxyProfile()
    End Function


End Class
