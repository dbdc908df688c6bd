''' <summary>
''' One requested map sheet or aerial photo, with its position, size and resolution.
''' </summary>
Class mapa
    Public tipo As TIPOS ' tipo (MTN25, Orto)
    Public posx As Integer ' Posicion en X
    Public posy As Integer ' Posicion en Y
    Public zona, dimx, dimy As Integer  ' dimensiones en coord. Efectivo
    Public resolucion As Double ' Resolucion
    Public conlogo As Boolean ' =true-> Con logotipo
    Public texto As String

    Public Overrides Function ToString() As String
        Dim temp As String
        ' Only MTN_25 and ORTO add a label; any other tipo adds none.
        Select Case tipo
            Case TIPOS.MTN_25 : temp = "T25"
            Case TIPOS.ORTO : temp = "ORTO"
        End Select
        Return "Z: " & zona & " X= " & posx & " Y= " & posy & " DX= " & dimx & " DY= " & dimy & _
                " Res: " & resolucion & " " & temp
    End Function
End Class
