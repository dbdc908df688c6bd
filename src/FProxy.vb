' Dialog that edits the global proxy settings held in MiProxy_Conf. On load, the proxy type, host,
' port and points-file path are copied into the controls. The three radio buttons decide whether
' the host and port boxes can be edited, and only Personalizar enables them. Accepting validates
' the port, writes every value back to MiProxy_Conf, calls SaveProfile and returns OK. Cancelling
' returns Cancel without touching the object.
Partial Public Class FProxy

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private Sub FProxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Asignamos los valores del objeto global 
        Select Case MiProxy_Conf.tipo
            ' Host and port are filled in for every type, so selecting Personalizar later shows
            ' the stored values; only CUSTOM leaves the boxes editable.
            Case TIPOPROXY.NOPROXY
                RBSin.Checked = True
                TBProxy.Text = MiProxy_Conf.httpproxy
                TBPuerto.Text = MiProxy_Conf.puerto
                TBProxy.Enabled = False
                TBPuerto.Enabled = False
            Case TIPOPROXY.EXPLORER
                RBExplorer.Checked = True
                TBProxy.Text = MiProxy_Conf.httpproxy
                TBPuerto.Text = MiProxy_Conf.puerto
                TBProxy.Enabled = False
                TBPuerto.Enabled = False
            Case TIPOPROXY.CUSTOM
                RBCustom.Checked = True
                TBProxy.Text = MiProxy_Conf.httpproxy
                TBPuerto.Text = MiProxy_Conf.puerto
                TBProxy.Enabled = True
                TBPuerto.Enabled = True
        End Select
        ' The points file path is loaded whatever the proxy type is.
        TBFichero.Text = MiProxy_Conf.fichpuntos
    End Sub

    ''' <summary>
    ''' Nothing goes into MiProxy_Conf, nor is saved, unless the port passes.
    ''' </summary>
    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        ' The port box can only be edited with Personalizar; otherwise a box left empty or not
        ' numeric keeps the port already configured.
        If Not RBCustom.Checked AndAlso Not IsNumeric(TBPuerto.Text) Then TBPuerto.Text = MiProxy_Conf.puerto
        Dim num As Integer
        Try
            ' Text such as "abc" or an empty box makes the conversion throw, which the Catch below
            ' handles; "8080" gives 8080, and a number too large for Int32 also throws here.
            num = Convert.ChangeType(TBPuerto.Text, TypeCode.Int32)
        Catch ex As Exception
            MessageBox.Show("El puerto debe ser numérico", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBPuerto.Focus()
            Exit Sub
        End Try
        ' This catches values that fit in Int32 but are not valid ports, such as 70000 or -1; both
        ' 0 and 65535 are accepted.
        If num < 0 Or num > 65535 Then
            MessageBox.Show("El puerto debe estar entre 0 y 65.535", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBPuerto.Focus()
            Exit Sub
        End If
        TBPuerto.Focus()
        ' Asignamos los valores a MiProxy_conf
        If RBSin.Checked Then MiProxy_Conf.tipo = TIPOPROXY.NOPROXY Else _
         If RBExplorer.Checked Then MiProxy_Conf.tipo = TIPOPROXY.EXPLORER Else _
          MiProxy_Conf.tipo = TIPOPROXY.CUSTOM
        MiProxy_Conf.httpproxy = TBProxy.Text
        ' The port is stored as the typed text, which by now is known to parse to a value from 0
        ' to 65535.
        MiProxy_Conf.puerto = TBPuerto.Text
        MiProxy_Conf.fichpuntos = TBFichero.Text
        MiProxy_Conf.SaveProfile()
        ' Setting DialogResult closes the form when it is shown modally, so the caller sees OK
        ' only after SaveProfile has returned.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCancel.Click
        ' Retornamos cancelar
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub RBSin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSin.CheckedChanged
        TBProxy.Enabled = False
        TBPuerto.Enabled = False
    End Sub

    Private Sub RBExplorer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBExplorer.CheckedChanged
        TBProxy.Enabled = False
        TBPuerto.Enabled = False

    End Sub

    Private Sub RBCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCustom.CheckedChanged
        TBProxy.Enabled = True
        TBPuerto.Enabled = True
    End Sub

    Private Sub Bsearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bsearch.Click
        OFD1.Title = "Elegir Fichero de Ciudades"
        OFD1.Multiselect = False
        OFD1.CheckPathExists = True
        OFD1.Filter = "Archivos de ciudades(*.kik)|*.kik"
        OFD1.FileName = TBFichero.Text
        OFD1.InitialDirectory = "C:\"
        ' The picker starts from the current path, and on Cancel the existing text in the box is
        ' left unchanged.
        If OFD1.ShowDialog = DialogResult.OK Then
            TBFichero.Text = OFD1.FileName
        End If

    End Sub
End Class
