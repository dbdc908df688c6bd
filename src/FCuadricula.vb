' Lets the user pick cells of an 8 by 8 grid through toggle-button check boxes, and passes the
' choice in and out through the public mapas array. The sizing constructor copies the designer's
' CB11 layout into a grid held in arcc. Load checks the buttons whose mapas cell is already True,
' and every toggle recounts the checked buttons into TBNumMapas. OK writes the buttons back into
' mapas before closing with DialogResult.OK, and Cancel closes without touching mapas.
Partial Public Class FCuadricula
    Friend arcc(,) As CheckBox
    ''' <summary>
    ''' Upper bounds of 7 give 8 entries per dimension, and arcc is sized from them.
    ''' </summary>
    Public mapas(7, 7) As Boolean

    Public Sub New(ByVal zona As Integer, ByVal posx As Integer, ByVal posy As Integer, ByVal dimx As Integer, ByVal dimy As Integer)
        ' Runs InitializeComponent first, so CB11 exists and its position and size can serve as
        ' the grid's origin and cell size.
        MyClass.New()
        Dim x As Integer
        Dim izquierdo As Integer = CB11.Left
        Dim pos1 As Integer
        Dim arriba As Integer = CB11.Top
        Dim ancho As Integer = CB11.Width
        Dim alto As Integer = CB11.Height
        SuspendLayout()
        ReDim arcc(mapas.GetLength(1) - 1, mapas.GetLength(0) - 1)
        For x = 0 To arcc.GetLength(1) - 1
            For pos1 = 0 To arcc.GetLength(0) - 1
                ' Cell (0,0) reuses CB11 itself. Every other cell is a new box placed one cell
                ' width plus a 2-pixel gap further right for each x, and one cell height plus 2
                ' pixels further down for each pos1. Labels are 1-based column-row, so x=2, pos1=0
                ' gives 3-1.
                If x = 0 And pos1 = 0 Then
                    arcc(x, pos1) = CB11
                Else
                    arcc(x, pos1) = New CheckBox()
                End If
                arcc(x, pos1).Appearance = Appearance.Button
                arcc(x, pos1).Location = New System.Drawing.Point(izquierdo + x * (ancho + 2), arriba + pos1 * (alto + 2))
                arcc(x, pos1).Name = "CB11"
                arcc(x, pos1).Size = New System.Drawing.Size(ancho, alto)
                arcc(x, pos1).TabIndex = 0
                arcc(x, pos1).Text = CType((x + 1), String) + "-" + CType((pos1 + 1), String)
                Controls.Add(arcc(x, pos1))
                ' Every box, CB11 included, shares this one handler, so the count stays current
                ' whichever box is toggled.
                AddHandler arcc(x, pos1).CheckedChanged, AddressOf CB11_CheckedChanged
            Next
        Next

        ResumeLayout(False)
    End Sub
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub CB11_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim y, x As Integer
        Dim numMapas As Integer = 0
        ' Counts the whole grid on each change instead of adjusting by one, so the total stays
        ' right when Load checks several boxes in a row.
        For y = 0 To arcc.GetLength(1) - 1
            For x = 0 To arcc.GetLength(0) - 1
                If arcc(y, x).Checked Then numMapas += 1
            Next x
        Next y
        TBNumMapas.Text = CType(numMapas, String)
    End Sub

    Private Sub pbok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbok.Click
        Dim y, x As Integer

        For y = 0 To arcc.GetLength(1) - 1

            For x = 0 To arcc.GetLength(0) - 1

                ' Every cell is written, so boxes the user unchecked clear entries that were True
                ' before.
                If arcc(y, x).Checked Then
                    mapas(y, x) = True
                Else
                    mapas(y, x) = False
                End If
            Next x
        Next y
        ' Setting DialogResult closes a form shown with ShowDialog.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub FCuadricula_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim y As Integer
        Dim x As Integer
        For y = 0 To arcc.GetLength(1) - 1
            For x = 0 To arcc.GetLength(0) - 1
                ' Only sets True, so boxes for False cells keep their designer state; each check
                ' fires CB11_CheckedChanged and updates the count.
                If mapas(y, x) Then arcc(y, x).Checked = True
            Next
        Next
    End Sub

    Private Sub pbcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbcancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
