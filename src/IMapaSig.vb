''' <summary>
''' Declares the map type and datum choices and three callback interfaces: a map source gets an
''' IController, which receives bitmaps with a percentage, progress, a failure exception, or
''' completion with a cancelled flag.
''' </summary>
Public Enum TIPOS
    ORTO
    MTN_25
    MTN_200
    MTN_2000
End Enum

Public Enum DATUM
    ED50
    WGS84
End Enum

Public Interface IClient

    Sub Start(ByVal Controller As Controller)
    Sub Display(ByVal bm As System.Drawing.Bitmap, ByVal porciento As Integer)
    Sub Failed(ByVal e As Exception)
    Sub Completed(ByVal Cancelled As Boolean)

End Interface

Public Interface IController

    ReadOnly Property Running() As Boolean
    Sub Display(ByVal bm As System.Drawing.Bitmap, ByVal porciento As Integer)
    Sub SetPercent(ByVal Percent As Integer)
    Sub Failed(ByVal e As Exception)
    Sub Completed(ByVal Cancelled As Boolean)

End Interface

Public Interface IMapaSig

    Sub Initialize(ByVal Controller As IController)
    Sub start()

End Interface
