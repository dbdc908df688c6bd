' Defines a plain record of four numbers and a name, and exposes two fixed instances, named ED50
' and WGS84, through the public elipsoides array.
Option Strict Off
Option Explicit On 
Module Mcoord
    Public Class elipsoide
        Public a As Double
        Public b As Double
        Public e As Double
        Public ee As Double
        Public nombre As String
        Public Sub New(ByVal na As Double, ByVal nb As Double, ByVal ne As Double, ByVal nee As Double, ByVal nnombre As String)
            a = na
            b = nb
            e = ne
            ee = nee
            nombre = nnombre
        End Sub
    End Class
    Private e1 As New elipsoide(6378388, 6356911.946, 0.0819918899751156, 0.0822688896033833, "ED50")
    Private e2 As New elipsoide(6378137, 6356752.314, 0.0818191908426203, 0.0820944379496945, "WGS84")
    ''' <summary>
    ''' Array order fixes the indexes: 0 is the ED50 record and 1 the WGS84 record.
    ''' </summary>
    Public elipsoides() As elipsoide = {e1, e2}
End Module
