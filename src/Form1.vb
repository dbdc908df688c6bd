' Builds a queue of map downloads from UTM coordinates typed by hand, from square grids around an
' anchor point, from a grid-selection dialog or from a track of latitude/longitude points, and
' fetches them one at a time through a Controller. Each queued entry is a mapa held in LBMapas.
' BTraer_Click starts the entry at index 0, and the Controller reports back through the IClient
' members Display, Failed and Completed. Completed removes the finished entry and calls
' BTraer_Click again, so the list drains from the top until it is empty, which unlocks the
' controls. The origen field, chosen with a 3x3 grid of check boxes, tells CambiaOrigen which
' point of a map or grid the typed coordinates name.
Option Explicit On
Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' Implements IClient so the Controller held in mController can push images, failures and
''' completion back to this form.
''' </summary>
Public Class Form1
    Implements IClient

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub CBTipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTipo.SelectedIndexChanged
        ' Index 0 is the topographic type and index 1 the orthophoto type, the same mapping
        ' CheckAll uses. Each type sets its own resolution range and default.
        If CBTipo.SelectedIndex = 0 Then
            NRes.Minimum = New Decimal(2)
            NRes.Maximum = New Decimal(8)
            NRes.Text = 4
        ElseIf CBTipo.SelectedIndex = 1 Then
            NRes.Minimum = New Decimal(0.5)
            NRes.Maximum = New Decimal(8)
            NRes.Text = 2
        End If

    End Sub

    ''' <summary>
    ''' Validates the coordinate and size boxes and stops at the first failure, showing a message
    ''' and focusing that box. Only after all checks pass are the two ByRef outputs filled from the
    ''' type and logo combo boxes. X must be exactly 6 characters and Y exactly 7, and all four
    ''' boxes must convert to Int32. The converted values are discarded, so this only tests them.
    ''' Because the sizes must convert to Int32, every size that passes is a whole number of
    ''' kilometres.
    ''' </summary>
    Private Function CheckAll(ByRef mtipo As TIPOS, ByRef bconlogo As Boolean) As Boolean

        If TBCx.TextLength <> 6 Then
            MessageBox.Show("La coordenada X debe tener 6 dígitos", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBCx.Focus()
            Return False
        End If

        Dim maux As Integer
        Try
            maux = CType(Convert.ChangeType(TBCx.Text, TypeCode.Int32), Integer)
        Catch expr As Exception
            MessageBox.Show("La coordenada X debe se numérica", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBCx.Focus()
            Return False
        End Try

        If TBCy.TextLength <> 7 Then
            MessageBox.Show("La coordenada Y debe tener 7 dígitos", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBCy.Focus()
            Return False
        End If

        Try
            maux = CType(Convert.ChangeType(TBCy.Text, TypeCode.Int32), Integer)
        Catch expr As Exception
            MessageBox.Show("La coordenada Y debe se numérica", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBCy.Focus()
            Return False
        End Try

        Try
            maux = CType(Convert.ChangeType(TBDimX.Text, TypeCode.Int32), Integer)
        Catch expr As Exception
            MessageBox.Show("La dimension horizontal debe ser numerica", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBDimX.Focus()
            Return False
        End Try

        Try
            maux = CType(Convert.ChangeType(TBDimY.Text, TypeCode.Int32), Integer)
        Catch expr As Exception
            MessageBox.Show("La dimension vertical debe ser numerica", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TBDimY.Focus()
            Return False
        End Try

        ' Any other selection, including none, falls back to the topographic type.
        If CBTipo.SelectedIndex = 0 Then
            mtipo = TIPOS.MTN_25
        ElseIf CBTipo.SelectedIndex = 1 Then
            mtipo = TIPOS.ORTO
        Else
            mtipo = TIPOS.MTN_25
        End If
        ' Logo index 0 means with logo; any other index, or no selection, means without.
        If CBLogo.SelectedIndex = 0 Then
            bconlogo = True
        Else
            bconlogo = False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Starts the download of the first queued map and also serves as the loop step, because
    ''' Completed calls it with a Nothing sender after removing a finished map. The remove and fetch
    ''' buttons stay disabled for the whole run. When the list is empty the controls are restored,
    ''' and the message appears only for a real click, so a finished batch ends quietly.
    ''' </summary>
    Private Sub BTraer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTraer.Click

        BQuitaMapaBatch.Enabled = False
        BTraer.Enabled = False


        If LBMapas.Items.Count = 0 Then
            If Not (sender Is Nothing) Then

                MessageBox.Show("Antes debe añadir mapas con el botón  + ", "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            LBMapas.Enabled = True
            LBMapas.SelectionMode = SelectionMode.MultiExtended
            BQuitaMapaBatch.Enabled = True
            BTraer.Enabled = True
            PBMapa2.Image = bmkike
            Return
        End If

        ' Locking the list to single selection on index 0 makes the entry being fetched the same
        ' one that Completed removes.
        LBMapas.Enabled = False
        LBMapas.ClearSelected()
        LBMapas.SelectedIndex = 0
        LBMapas.SelectionMode = SelectionMode.One

        Dim mapi As mapa
        mapi = CType(Me.LBMapas.Items(Me.LBMapas.SelectedIndex), mapa)
        mController.Start(New MapaSig(mapi.tipo, mapi.posx, mapi.posy, mapi.zona, mapi.dimx, mapi.dimy, mapi.resolucion, mapi.conlogo))

    End Sub

    ''' <summary>
    ''' Index 30 - minzona is 30 - 28 = 2, because the zone list starts at minzona.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CBTipo.SelectedIndex = 0
        CBLogo.SelectedIndex = 0
        CBZona.SelectedIndex = 30 - minzona
        TBCx.Text = "423000"
        TBCy.Text = "4474000"
        TBDimX.Text = 1
        TBDimY.Text = 1

        MiProxy_Conf.LoadProfile()

        ' The picture box's design-time image is kept so it can be restored whenever no download
        ' is being shown.
        bmkike = CType(PBMapa2.Image, Bitmap)

        origen = 0
        ' The first index is the column (anchor at the west edge, centre or east edge) and the
        ' second is the row (north, middle or south). CBOrigen_CheckedChanged combines them into
        ' origen.
        CBorigen(0, 0) = cb11
        CBorigen(0, 1) = cb12
        CBorigen(0, 2) = cb13
        CBorigen(1, 0) = cb21
        CBorigen(1, 1) = cb22
        CBorigen(1, 2) = cb23
        CBorigen(2, 0) = cb31
        CBorigen(2, 1) = cb32
        CBorigen(2, 2) = cb33

        ' All nine boxes share one handler, which keeps only one of them checked.
        For t As Integer = 0 To 2
            For u As Integer = 0 To 2
                AddHandler CBorigen(t, u).CheckedChanged, AddressOf CBOrigen_CheckedChanged
            Next
        Next

    End Sub

    Private Sub MenuAcerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAcerca.Click
        MessageBox.Show("Programado por QuabeLio" & Chr(13) & "Version 1.06" & Chr(13), "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Rebuilds the suggested output name. For example, zone 30, X 423000, Y 4474000 and the
    ''' topographic type give C:\30_423000_4474000_T25. Any other type item leaves the suffix empty.
    ''' </summary>
    Private Sub TBCx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBCy.TextChanged, TBCx.TextChanged, CBZona.SelectedIndexChanged, CBTipo.SelectedIndexChanged
        Dim nombre As String
        Select Case CBTipo.SelectedItem
            Case "TOPOGRÁFICO"
                nombre = "_T25"
            Case "ORTOFOTO"
                nombre = "_O"
        End Select
        tbnombremapa.Text = "C:\" & CBZona.SelectedItem & "_" & TBCx.Text & "_" & TBCy.Text & nombre
    End Sub

    ''' <summary>
    ''' Width times height in km, turned into m² by 1,000,000, times 3, divided by the square of
    ''' NRes. For 1 x 1 km at 4 that is 3,000,000 / 16 = 187500. Text that does not convert, or a
    ''' result beyond Int32, shows 0.
    ''' </summary>
    Private Sub TamanoMemoria(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBDimY.TextChanged, NRes.ValueChanged, TBDimX.TextChanged
        Try
            TBSizemem.Text = CType(Convert.ChangeType((CDbl(TBDimX.Text) * CDbl(TBDimY.Text) * 1000000 * 3) / (CDbl(NRes.Text) * CDbl(NRes.Text)), TypeCode.Int32), String)
        Catch expr As Exception
            TBSizemem.Text = "0"
        End Try
    End Sub

    Private Sub BQuitaMapaBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQuitaMapaBatch.Click

        ' Walking from the end keeps RemoveAt from shifting indexes that are still to be checked.
        For i As Integer = LBMapas.Items.Count - 1 To 0 Step -1
            If LBMapas.GetSelected(i) Then LBMapas.Items.RemoveAt(i)
        Next
        LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)
    End Sub

    ''' <summary>
    ''' Queues one map from the form fields once CheckAll passes. CambiaOrigen moves the typed point
    ''' to the map's upper-left corner using the current origen, and sizes are stored in metres, so
    ''' 1 km gives dimx 1000. CreaPathOrAreaFromCoord also calls this with Nothing arguments.
    ''' </summary>
    Private Sub BAddMapBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAddMapBatch.Click

        Dim mtipo As TIPOS
        Dim bconlogo As Boolean
        If CheckAll(mtipo, bconlogo) Then
            Dim mi As New mapa
            mi.tipo = mtipo
            CambiaOrigen(CInt(TBCx.Text), CInt(TBCy.Text), CInt(CDbl(TBDimX.Text) * 1000), CInt(CDbl(TBDimY.Text) * 1000), origen, mi.posx, mi.posy)
            mi.zona = CInt(CBZona.SelectedItem)
            mi.dimx = CInt(CDbl(TBDimX.Text) * 1000)
            mi.dimy = CInt(CDbl(TBDimY.Text) * 1000)
            mi.resolucion = CDbl(NRes.Text)
            mi.conlogo = bconlogo
            Me.LBMapas.SelectedIndex = Me.LBMapas.Items.Add(mi)
        End If

        LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)
    End Sub

    ''' <summary>
    ''' Opens FCuadricula on the typed position and size and queues one map for each cell it marks.
    ''' Cell (i, j) lies i widths east of X and j heights south of Y, so this path ignores origen.
    ''' Only Abort is treated as giving up.
    ''' </summary>
    Private Sub MenuCuadricula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCuadricula.Click

        Dim mausa As Boolean
        Dim mtipo As TIPOS
        If Not CheckAll(mtipo, mausa) Then Exit Sub

        Dim f As New FCuadricula(CType(CBZona.SelectedItem, Int32), CInt(TBCx.Text), CInt(TBCy.Text), CInt(TBDimX.Text), CInt(TBDimY.Text))
        If f.ShowDialog() = DialogResult.Abort Then

            f.Dispose()
            f = Nothing
            Exit Sub
        End If

        For i As Integer = 0 To f.mapas.GetLength(1) - 1
            For j As Integer = 0 To f.mapas.GetLength(0) - 1
                If f.mapas(i, j) Then
                    Dim mi As New mapa
                    mi.tipo = mtipo
                    ' For example, X 423000 with 1 km maps puts i = 2 at 425000. Y decreases as j
                    ' grows, so rows run north to south.
                    mi.posx = CInt((CDbl(TBCx.Text) + CDbl(TBDimX.Text) * 1000 * i))
                    mi.posy = CInt((CDbl(TBCy.Text) - CDbl(TBDimY.Text) * 1000 * j))
                    mi.zona = CInt(CBZona.SelectedItem)
                    ' (1 + 0.5) * 1000 = 1500 m, so each map overlaps the next cell by 500 m.
                    mi.dimx = CInt((CDbl(TBDimX.Text) + 0.5) * 1000)
                    mi.dimy = CInt((CDbl(TBDimY.Text) + 0.5) * 1000)
                    mi.resolucion = CDbl(NRes.Text)
                    mi.conlogo = mausa
                    Me.LBMapas.SelectedIndex = Me.LBMapas.Items.Add(mi)
                End If
            Next
        Next
        LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)
        f.Dispose()
        f = Nothing

    End Sub

    ''' <summary>
    ''' Queues an h by v block of maps whose whole extent is anchored at the typed point by origen.
    ''' CambiaOrigen gives the block's upper-left corner, and cell (i, j) lies i widths east and j
    ''' heights south of it. For example, 2x2 blocks of 1 km with origen 4 at 423000, 4474000 give a
    ''' corner of 422000, 4475000. If CheckAll fails, nothing is queued but the count label is still
    ''' refreshed.
    ''' </summary>
    Private Sub GeneraCuadricula(ByVal h As Integer, ByVal v As Integer, ByVal origen As Integer)

        Dim nx, ny As Integer
        Dim mausa As Boolean
        Dim mtipo As TIPOS
        If CheckAll(mtipo, mausa) Then
            CambiaOrigen(CInt(TBCx.Text), CInt(TBCy.Text), CInt(CDbl(TBDimX.Text) * h * 1000), CInt(CDbl(TBDimY.Text) * v * 1000), origen, nx, ny)

            ' Columns form the outer loop, so the queue runs down each column before moving east.
            For i As Integer = 0 To h - 1
                For j As Integer = 0 To v - 1
                    Dim mi As New mapa
                    mi.tipo = mtipo
                    mi.posx = CInt(nx + CDbl(TBDimX.Text) * 1000 * i)
                    mi.posy = CInt(ny - CDbl(TBDimY.Text) * 1000 * j)
                    mi.zona = CInt(CBZona.SelectedItem)
                    ' Each cell map is enlarged by 0.5 km, as on the FCuadricula path, so
                    ' neighbours overlap.
                    mi.dimx = CInt((CDbl(TBDimX.Text) + 0.5) * 1000)
                    mi.dimy = CInt((CDbl(TBDimY.Text) + 0.5) * 1000)
                    mi.resolucion = CDbl(NRes.Text)
                    mi.conlogo = mausa
                    Me.LBMapas.SelectedIndex = Me.LBMapas.Items.Add(mi)

                Next
            Next
        End If

        LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)

    End Sub

    ''' <summary>
    ''' The fixed-size grid items differ only in the block size they pass; each uses the current
    ''' anchor.
    ''' </summary>
    Private Sub MenuItem2x2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2x2.Click
        GeneraCuadricula(2, 2, origen)
    End Sub

    Private Sub Menu3x3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu3x3.Click
        GeneraCuadricula(3, 3, origen)
    End Sub

    Private Sub Menu4x4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu4x4.Click
        GeneraCuadricula(4, 4, origen)
    End Sub

    Private Sub Menu5x5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu5x5.Click
        GeneraCuadricula(5, 5, origen)
    End Sub

    Private Sub MenuDeleteList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDeleteList.Click
        ' Like "-", this waits while a download runs: Completed removes item 0 when a map is done.
        If Not BQuitaMapaBatch.Enabled Then Exit Sub
        LBMapas.Items.Clear()
        LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)
    End Sub

#Region "IClient"
    Private Sub Start(ByVal Controller As Controller) Implements IClient.Start
    End Sub

    ''' <summary>
    ''' mlastpercent is what PBMapa2_Paint draws over the image. The old image is dropped and a
    ''' collection is forced, so bitmaps no longer referenced here can be reclaimed between updates.
    ''' </summary>
    Private Sub Display(ByVal bm As Bitmap, ByVal porciento As Integer) Implements IClient.Display
        'display new map image 
        PBMapa2.Image = Nothing
        PBMapa2.Image = bm
        TBmapa.Text = CStr(porciento)
        mlastpercent = porciento
        GC.Collect()
    End Sub

    ''' <summary>
    ''' A failure is reported and then handled as a cancellation, so the failed entry stays at the
    ''' head of the list and the controls are unlocked for another try.
    ''' </summary>
    Private Sub Failed(ByVal e As System.Exception) Implements IClient.Failed
        MessageBox.Show("Error:" & e.Message, "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Completed(True)
        PBMapa2.Image = bmkike
    End Sub

    ''' <summary>
    ''' A cancelled run unlocks the controls and leaves the list intact. A successful one drops
    ''' entry 0, the one BTraer_Click locked, and calls BTraer_Click to start the next entry or, on
    ''' an empty list, to finish.
    ''' </summary>
    Private Sub Completed(ByVal Cancelled As Boolean) Implements IClient.Completed
        If Cancelled Then
            LBMapas.Enabled = True
            LBMapas.SelectionMode = SelectionMode.MultiExtended
            BQuitaMapaBatch.Enabled = True
            BTraer.Enabled = True
            PBMapa2.Image = bmkike
        Else
            LBMapas.Items.RemoveAt(0)
            LabelList.Text = "Mapas a traer: " & CStr(Me.LBMapas.Items.Count)
            BTraer_Click(Nothing, Nothing)

        End If
    End Sub

    Private Sub MenuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mController.Cancel()
    End Sub

#End Region

#Region "miembros IClient"
    ''' <summary>
    ''' Created with this form as its client, so its callbacks reach the IClient members above.
    ''' </summary>
    Private mController As New Controller(Me)
    ''' <summary>
    ''' Last percentage received by Display, drawn by PBMapa2_Paint.
    ''' </summary>
    Private mlastpercent As Integer = 0
    ''' <summary>
    ''' Design-time image of PBMapa2, shown whenever no download is displayed.
    ''' </summary>
    Private bmkike As Bitmap
    Private CBorigen(2, 2) As CheckBox
    ''' <summary>
    ''' Anchor index 0..8, equal to 3 * row + column: 0 is the upper-left corner, 4 the centre and 8
    ''' the lower-right corner.
    ''' </summary>
    Private origen As Integer

    ''' <summary>
    ''' Closing is refused while the Controller reports a running download.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If mController.IsRunning Then
            MessageBox.Show("Antes de salir debe pararse antes la descarga de mapas", "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub BStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BStop.Click
        mController.Cancel()
    End Sub

    ''' <summary>
    ''' Draws the last percentage in large red text over whatever image the box shows. The font and
    ''' brush are created for each paint and disposed at the end.
    ''' </summary>
    Private Sub PBMapa2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PBMapa2.Paint
        Dim szOutputText As String = CStr(mlastpercent) & " %"
        Dim fontText As New Font("Arial", 50, FontStyle.Bold)
        Dim solidBrushText As New SolidBrush(Color.Red)

        Dim pointText As PointF = New PointF(50.0F, 100.0F)

        e.Graphics.TextContrast = 1
        e.Graphics.DrawString(szOutputText, fontText, solidBrushText, pointText)
        fontText.Dispose()
        solidBrushText.Dispose()

    End Sub

#End Region


    Private Sub MenuProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProxy.Click
        Dim fconf As New FProxy
        If fconf.ShowDialog() = DialogResult.Abort Then
            fconf.Dispose()
            fconf = Nothing
        Else
            fconf.Dispose()
            ' The search button is enabled only once a names file has been configured.
            If MiProxy_Conf.fichpuntos <> "" Then
                BSearch.Enabled = True
            End If

        End If
    End Sub


    Private Sub MenuTrack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTrack.Click
        Dim ofd As New OpenFileDialog
        ofd.Title = "Elegir Track de OziExplorer"
        ofd.Filter = "Tracks de OziExplorer(*.plt)|*.plt"
        ' LeeOziTrack returns False for files it does not accept, and in that case a message is
        ' shown.
        If ofd.ShowDialog() = DialogResult.OK AndAlso Not LeeOziTrack(ofd.FileName) Then
            MessageBox.Show("El fichero no es un track de OziExplorer válido", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ofd.Dispose()
    End Sub


    Private Sub CBOrigen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only the box being checked acts. Unchecking the other boxes raises this handler again
        ' with Checked False, which returns at once, and unchecking the current box leaves origen
        ' unchanged.
        If Not (CType(sender, CheckBox)).Checked Then Exit Sub
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                If (sender.Equals(Me.CBorigen(i, j))) Then
                    ' For example, cb23 is stored at (1, 2) and gives origen 7, the bottom-centre
                    ' point.
                    origen = 3 * j + i
                Else
                    Me.CBorigen(i, j).Checked = False
                End If
            Next
        Next
    End Sub

#Region "Cambia Origen"

    ''' <summary>
    ''' Turns an anchor point into the upper-left corner of a dimx by dimy box. origen mod 3 picks
    ''' left, centre or right and subtracts 0, dimx/2 or dimx from x. origen div 3 picks top, middle
    ''' or bottom and adds 0, dimy/2 or dimy to y, the northing. For example, origen 4 at 423000,
    ''' 4474000 with a 1000 x 1000 box gives 422500, 4474500. Values outside 0..8 leave newx and
    ''' newy untouched. Callers use only the ByRef outputs.
    ''' </summary>
    Function CambiaOrigen(ByVal x As Integer, ByVal y As Integer, ByVal dimx As Integer, ByVal dimy As Integer, ByVal origen As Integer, ByRef newx As Integer, ByRef newy As Integer)

        Select Case origen
            Case 0
                newx = x
                newy = y
            Case 1
                newx = CInt(x - dimx / 2)
                newy = y
            Case 2
                newx = x - dimx
                newy = y
            Case 3
                newx = x
                newy = CInt(y + dimy / 2)
            Case 4
                newx = CInt(x - dimx / 2)
                newy = CInt(y + dimy / 2)
            Case 5
                newx = x - dimx
                newy = CInt(y + dimy / 2)
            Case 6
                newx = x
                newy = y + dimy
            Case 7
                newx = CInt(x - dimx / 2)
                newy = y + dimy
            Case 8
                newx = x - dimx
                newy = y + dimy
        End Select
    End Function

#End Region


    ''' <summary>
    ''' Copies the chosen place's X, Y and zone into the form. The zone index is offset by minzona,
    ''' as in Form1_Load.
    ''' </summary>
    Private Sub BSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BSearch.Click

        Dim FSearch As New FSearch
        If MiProxy_Conf.fichpuntos = "" Then
            MessageBox.Show("El fichero de nombres no está configurado. Hagalo desde el menú de configurar", "Descarga de Mapas", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If FSearch.ShowDialog() = DialogResult.Cancel Then
            FSearch.Dispose()
            FSearch = Nothing
            Exit Sub
        End If
        Me.TBCx.Text = FSearch.x
        Me.TBCy.Text = FSearch.y
        Me.CBZona.SelectedIndex = CInt(CDbl(FSearch.zona) - minzona)

        FSearch.Dispose()
        FSearch = Nothing

    End Sub
    ''' <summary>
    ''' First zone in CBZona's list; a zone number minus this value gives its index.
    ''' </summary>
    Private minzona As Integer = 28


    ''' <summary>
    ''' The first line must start with the track header, and the second must name the datum, where a
    ''' "1950" match is taken as ED50 ahead of "WGS 84". The next three lines are skipped and the
    ''' sixth holds the point count. Each point is converted to radians, turned into an ED50 Coord
    ''' and must share the first point's UTM zone. The method returns False on any header mismatch
    ''' or zone change. Otherwise it queues the maps the track crosses, using the current map size
    ''' with area filling on.
    ''' </summary>
    Public Function LeeOziTrack(ByVal nombre As String) As Boolean
        Dim minCx As Integer = 9999999
        Dim minCy As Integer = 9999999
        Dim maxCx, maxCy As Integer
        maxCx = 0
        maxCy = 0

        ' Open the selected file for reading 
        Dim sreader As StreamReader = System.IO.File.OpenText(nombre)

        If sreader Is Nothing Then
            Return False
        End If

        ' Read the first line of the file 
        Dim line As String = sreader.ReadLine()
        If line Is Nothing Then
            sreader.Close()
            Return False
        End If

        If line.IndexOf("OziExplorer Track") <> 0 Then
            sreader.Close()
            Return False
        End If


        line = sreader.ReadLine()
        If line Is Nothing Then
            sreader.Close()
            Return False
        End If

        Dim dato As DATUM
        If (line.IndexOf("1950") <> -1) Then
            dato = DATUM.ED50
        ElseIf (line.IndexOf("WGS 84") <> -1) Then
            dato = DATUM.WGS84
        Else
            sreader.Close()
            Return False
        End If


        line = sreader.ReadLine()
        line = sreader.ReadLine()
        line = sreader.ReadLine()
        ' CInt throws on a count line that is not a number, and nothing here catches it.
        Dim numpuntos As Integer = CInt(sreader.ReadLine())

        Dim latitud, longitud As Double
        Dim coords(numpuntos - 1) As Coord

        ' lat takes the first run of digits and dots after leading whitespace and is read without
        ' a sign. long takes the next such run, which may include a minus sign. For "  40.5,
        ' -3.25,0", lat is 40.5 and long is -3.25.
        Dim reg As New Regex("\s+(?<lat>[0123456789\.]+).+?(?<long>[-0123456789\.]+)")

        For j As Integer = 0 To numpuntos - 1
            line = sreader.ReadLine()
            Dim mat As Match = reg.Match(line)
            If mat.Success Then

                ' CDbl uses the current culture, so the track's dot decimals are rewritten
                ' with its decimal separator. If a line fails to match, the previous point's
                ' values are reused; for the first point that is 0, 0.
                latitud = CDbl((mat.Groups("lat").Value).Replace(".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
                longitud = CDbl((mat.Groups("long").Value).Replace(".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
            End If

            ' Degrees are turned into radians, and the point is reprojected from the track's datum
            ' to ED50 before its UTM values are read.
            Dim c As New Coord(latitud * Math.PI / 180, longitud * Math.PI / 180, dato)
            coords(j) = c.ToDatum(DATUM.ED50)

            If coords(j).UTMX < minCx Then
                minCx = coords(j).UTMX
            End If

            If coords(j).UTMX > maxCx Then
                maxCx = coords(j).UTMX
            End If

            If coords(j).UTMY < minCy Then
                minCy = coords(j).UTMY
            End If

            If coords(j).UTMY > maxCy Then
                maxCy = coords(j).UTMY
            End If

            ' Every point is compared with the first, so a track that crosses into another zone is
            ' rejected as a whole.
            If coords(j).ZONA <> coords(0).ZONA Then
                sreader.Close()
                Return False
            End If
        Next

        CreaPathOrAreaFromCoord(CInt(CDbl(TBDimX.Text) * 1000), CInt(CDbl(TBDimY.Text) * 1000), coords, True)
        sreader.Close()

        Return True
    End Function

    ''' <summary>
    ''' Queues a grid of x by y metre maps that covers every point with a 500 m margin. The minimum
    ''' corner is pulled out by 500 m and floored to a whole kilometre, the maximum is pushed out by
    ''' 500 m, and the cell counts are the spans rounded up. For example, X from 423200 to 425100
    ''' with x 1000 gives 422000 and 425600, so h is 4. The form gets the north-west corner, and
    ''' GeneraCuadricula runs with origen 0. Returns False on a zone change, otherwise Nothing.
    ''' </summary>
    Public Function CreaCuadriculaFromCoord(ByVal x As Integer, ByVal y As Integer, ByRef coords() As Coord)

        Const Red As Integer = 500
        Dim minCx As Integer = 9999999
        Dim minCy As Integer = 9999999
        Dim maxCx, maxCy, h, v As Integer
        maxCx = 0
        maxCy = 0

        For i As Integer = 0 To coords.Length - 1

            If coords(i).UTMX < minCx Then
                minCx = coords(i).UTMX
            End If

            If coords(i).UTMX > maxCx Then
                maxCx = coords(i).UTMX
            End If

            If coords(i).UTMY < minCy Then
                minCy = coords(i).UTMY
            End If

            If coords(i).UTMY > maxCy Then
                maxCy = coords(i).UTMY
            End If

            If coords(i).ZONA <> coords(0).ZONA Then
                Return False
            End If
        Next

        minCx = minCx - Red
        minCx = CInt(Math.Floor(minCx / 1000) * 1000)
        minCy = minCy - Red
        minCy = CInt(Math.Floor(minCy / 1000) * 1000)

        maxCx = maxCx + Red
        maxCy = maxCy + Red
        h = CInt(Math.Ceiling((maxCx - minCx) / x))
        v = CInt(Math.Ceiling((maxCy - minCy) / y))
        TBCx.Text = minCx
        TBCy.Text = maxCy
        TBDimX.Text = CStr(x / 1000)
        TBDimY.Text = CStr(y / 1000)
        CBZona.SelectedIndex = CInt(coords(0).ZONA - minzona)

        GeneraCuadricula(h, v, 0)


    End Function


    ''' <summary>
    ''' Marks the dx by dy cells that the track's segments pass through. The grid reaches 2000 m
    ''' beyond the points and is aligned to whole kilometres at its south-west corner. Optionally
    ''' each row is filled between its outermost marks, and one map per marked cell is queued
    ''' through BAddMapBatch_Click. Cells are indexed (row, column), with row 0 at the south edge.
    ''' Returns False on a zone change, otherwise Nothing.
    ''' </summary>
    Public Function CreaPathOrAreaFromCoord(ByVal dx As Integer, ByVal dy As Integer, ByRef coords() As Coord, ByVal CreateArea As Boolean)

        Const Red As Integer = 2000

        Dim minCx As Integer = 9999999
        Dim minCy As Integer = 9999999
        Dim maxCx, maxCy, h, v As Integer
        maxCx = 0
        maxCy = 0

        For i As Integer = 0 To coords.Length - 1

            If coords(i).UTMX < minCx Then
                minCx = coords(i).UTMX
            End If

            If coords(i).UTMX > maxCx Then
                maxCx = coords(i).UTMX
            End If

            If coords(i).UTMY < minCy Then
                minCy = coords(i).UTMY
            End If

            If coords(i).UTMY > maxCy Then
                maxCy = coords(i).UTMY
            End If

            If coords(i).ZONA <> coords(0).ZONA Then
                Return False
            End If
        Next
        minCx = minCx - Red
        minCx = CInt(Math.Floor(minCx / 1000) * 1000)
        minCy = minCy - Red
        minCy = CInt(Math.Floor(minCy / 1000) * 1000)

        maxCx = maxCx + Red
        maxCy = maxCy + Red
        ' For example, points spanning X 423200..425100 with dx 1000 give minCx 421000 after
        ' flooring and maxCx 427100, so h = ceiling(6100 / 1000) = 7 columns.
        h = CInt(Math.Ceiling((maxCx - minCx) / dx))
        v = CInt(Math.Ceiling((maxCy - minCy) / dy))
        ' myRectangle holds each cell's south-west corner in metres, and result holds whether that
        ' cell is needed.
        Dim myRectangle(v - 1, h - 1) As Rectangle
        Dim result(v - 1, h - 1) As Boolean
        For i1 As Integer = 0 To v - 1
            For i2 As Integer = 0 To h - 1
                myRectangle(i1, i2) = New Rectangle(minCx + dx * i2, minCy + dy * i1, dx, dy)
                result(i1, i2) = False
            Next i2
        Next i1

        For i As Integer = 1 To coords.Length - 1
            Dim xx1, yy1, xx2, yy2, x1, x2, y1, y2 As Double
            Dim x12, y12 As Integer
            ' Segment ends are measured in cell units from the grid's south-west corner, so
            ' flooring gives a cell index. The margin keeps every end and every crossing inside
            ' the arrays.
            xx1 = (coords(i - 1).UTMX - minCx) / dx
            yy1 = (coords(i - 1).UTMY - minCy) / dy
            xx2 = (coords(i).UTMX - minCx) / dx
            yy2 = (coords(i).UTMY - minCy) / dy

            ' The ends are ordered west to east, each keeping its own y, so a segment that runs
            ' south-east keeps its direction.
            If xx1 < xx2 Then
                x1 = xx1
                y1 = yy1
                x2 = xx2
                y2 = yy2
            Else
                x1 = xx2
                y1 = yy2
                x2 = xx1
                y2 = yy1
            End If


            ' Both end cells are marked even when no cell boundary lies between them.
            result(CInt(Math.Floor(y1)), CInt(Math.Floor(x1))) = True
            result(CInt(Math.Floor(y2)), CInt(Math.Floor(x2))) = True

            ' Each vertical boundary j crossed by the segment marks the cell east of it, in the
            ' row where the line meets x = j. For example, from (0.5, 0.2) to (2.5, 1.4) the slope
            ' is 0.6, so j = 1 gives y 0.5 (row 0) and j = 2 gives y 1.1 (row 1). When both ends
            ' share a column the loop is empty, so the zero divisor is never evaluated.
            For j As Integer = (CInt(Math.Floor(x1)) + 1) To CInt(Math.Floor(x2))
                y12 = CInt(Math.Floor((y2 - y1) / (x2 - x1) * (j - x1) + y1))
                result(y12, j) = True
            Next

            ' This does the same for horizontal boundaries, so a steep segment does not skip
            ' rows the column pass misses. The segment may cross northward or southward, so
            ' the cells on both sides of the boundary are marked.
            For j As Integer = (CInt(Math.Floor(Math.Min(y1, y2))) + 1) To CInt(Math.Floor(Math.Max(y1, y2)))
                ' In the example above, y = 1 is met at x = 0.5 + 0.8 / 0.6 ≈ 1.83, which marks
                ' column 1 in rows 1 and 0.
                x12 = CInt(Math.Floor((x2 - x1) / (y2 - y1) * (j - y1) + x1))
                result(j, x12) = True
                result(j - 1, x12) = True
            Next
        Next

        ' A path keeps only the crossed cells; an area also fills each row.
        If Not CreateArea Then GoTo jump


        ' Each row is filled from its westernmost to its easternmost marked cell, so marks at
        ' columns 1 and 4 fill columns 1 to 4. A row with no marks keeps min 99999 and max -1, so
        ' its fill loop does not run.
        For i As Integer = 0 To v - 1
            Dim max, min As Integer
            min = 99999
            max = -1
            For j As Integer = 0 To h - 1
                If result(i, j) Then
                    min = j
                    Exit For
                End If
            Next

            For j As Integer = h - 1 To 0 Step -1
                If result(i, j) Then
                    max = j
                    Exit For
                End If
            Next

            For j As Integer = min To max
                result(i, j) = True
            Next

        Next

jump:
        ' The zone is set once here because every point shares the first point's zone.
        CBZona.SelectedIndex = CInt(coords(0).ZONA - minzona)
        ' The cells are given by their upper-left corner, so the chosen anchor is set aside
        ' while they are queued.
        Dim origenElegido As Integer = origen
        origen = 0

        For i As Integer = 0 To v - 1
            For j As Integer = 0 To h - 1
                If result(i, j) Then
                    ' Each cell is written as its north-west corner, the south-west Y plus dy. Its
                    ' size is dx/1000 + 1 km, so a 1000 m cell becomes a 2 km map that reaches 1
                    ' km past the cell to the east and south. The form fields end up holding the
                    ' last cell's values.
                    TBCx.Text = CStr(myRectangle(i, j).X)
                    TBCy.Text = CStr(myRectangle(i, j).Y + dy)
                    TBDimX.Text = CStr(dx / 1000 + 1)
                    TBDimY.Text = CStr(dy / 1000 + 1)
                    ' This queues through the same path as the + button, including CheckAll
                    ' and CambiaOrigen with origen 0.
                    BAddMapBatch_Click(Nothing, Nothing)

                End If
            Next
        Next
        ' The user's chosen anchor is restored once every cell is queued.
        origen = origenElegido

        Return Nothing

    End Function

End Class
