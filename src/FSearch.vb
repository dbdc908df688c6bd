Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Public Class FSearch

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' All rows of the file. The grid shows its DefaultView, which the timer filters.
    ''' </summary>
    Private todos As DataTable
    ''' <summary>
    ''' Set only when BOK_Click accepts a row. Otherwise they keep their previous values.
    ''' </summary>
    Public x, y, zona As String
    ''' <summary>
    ''' Recorded on every MouseDown so that DoubleClick can tell where the grid was clicked.
    ''' </summary>
    Private myHitTest As DataGrid.HitTestInfo
    Private Sub FSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim col As DataColumn
        Dim fila As DataRow
        Dim campos() As String
        Dim sr As StreamReader
        Dim separador(0) As Char
        separador(0) = ControlChars.Tab
        todos = New DataTable("PUNTOS")
        col = New DataColumn("punto")
        col.ReadOnly = True
        todos.Columns.Add(col)
        col = New DataColumn("tipo")
        col.ReadOnly = True
        todos.Columns.Add(col)
        col = New DataColumn("x")
        col.ReadOnly = True
        todos.Columns.Add(col)
        col = New DataColumn("y")
        col.ReadOnly = True
        todos.Columns.Add(col)
        col = New DataColumn("zona")
        col.ReadOnly = True
        todos.Columns.Add(col)

        Try
            sr = New StreamReader(MiProxy_Conf.fichpuntos, System.Text.Encoding.UTF7)
            Dim linea As String
            ' The first line is read and thrown away as a header.
            linea = sr.ReadLine
            Do
                linea = sr.ReadLine
                If Not linea Is Nothing Then
                    ' A line with fewer than five fields makes campos(4) throw. The Catch then
                    ' reports the file as unreadable, and the grid is left unbound because
                    ' DataSource is set only after the loop.
                    campos = linea.Split(separador)
                    fila = todos.NewRow
                    fila(0) = campos(0)
                    fila(1) = campos(1)
                    fila(2) = campos(2)
                    fila(3) = campos(3)
                    fila(4) = campos(4)
                    todos.Rows.Add(fila)
                End If
            Loop Until linea Is Nothing
            sr.Close()
            Me.DGDatos.DataSource = todos
        Catch ex As Exception
            If Not sr Is Nothing Then sr.Close()
            MessageBox.Show("No puedo abrir el fichero. Configurelo en el menú de configuración", "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting DialogResult closes the form when it is shown modally.
            Me.DialogResult = DialogResult.Cancel
        End Try
    End Sub

    Private Sub DGDatos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGDatos.DoubleClick
        ' A double-click accepts the row only when it lands on a row header.
        If myHitTest.Type <> DataGrid.HitTestType.RowHeader Then Exit Sub
        BOK_Click(Nothing, Nothing)
    End Sub

    Private Sub TBPunto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBPunto.TextChanged
        ' The filter is not run on each keystroke but from Timer1's tick, which stops the timer so
        ' the filter runs once.
        Me.Timer1.Interval = 2000
        Me.Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        ' Quotes are doubled so the text stays inside the filter literal, e.g. a'b gives "punto
        ' like '*a''b*'", and the LIKE wildcards *, % and brackets go inside brackets, e.g. a*b
        ' gives "punto like '*a[*]b*'".
        todos.DefaultView.RowFilter = ("punto like '*" + RegularExpressions.Regex.Replace(TBPunto.Text.Replace("'", "''"), "[*%\[\]]", "[$0]") + "*'")
    End Sub

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        Dim sel As Integer
        sel = Me.DGDatos.CurrentRowIndex
        ' With no row left by the filter there is nothing to accept, and the dialog stays open.
        If sel < 0 Or sel >= todos.DefaultView.Count Then
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Columns 2, 3 and 4 are x, y and zona, in the order they were added in Load.
        Me.x = Me.DGDatos.Item(sel, 2)   'x
        Me.y = Me.DGDatos.Item(sel, 3)   'y
        Me.zona = Me.DGDatos.Item(sel, 4)   'zona
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub BCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub DGDatos_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGDatos.MouseDown
        Me.myHitTest = Me.DGDatos.HitTest(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Reads the value PUNTOS under HKLM\SOFTWARE\GartabexSigpac\FILES. Returns Nothing when either
    ''' key is absent or the file can't be opened, including a missing value, and otherwise returns
    ''' an open reader that the caller must close.
    ''' </summary>
    Public Shared Function LocatePointFile() As System.IO.StreamReader
        Dim rk As RegistryKey
        Dim fich As String

        rk = Registry.LocalMachine
        rk = rk.OpenSubKey("SOFTWARE")
        rk = rk.OpenSubKey("GartabexSigpac")
        If rk Is Nothing Then Return Nothing
        rk = rk.OpenSubKey("FILES")
        If rk Is Nothing Then Return Nothing
        fich = rk.GetValue("PUNTOS")
        Try
            Dim sw As New System.IO.StreamReader(fich, System.Text.Encoding.UTF7)
            Return sw
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

End Class
