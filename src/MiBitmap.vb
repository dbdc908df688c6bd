' Builds an uncompressed 8-bit grayscale BMP in memory from a width, a height and a flat array of
' byte samples. It shows the result in a PictureBox, hands its bytes back to the caller, and can
' save those bytes to a file the user picks. fingerprintBmp owns the header and palette objects
' and the byte buffer. updatePicture fills the headers from the dimensions, then writes the file
' header, info header, gray palette and padded rows through one BinaryWriter before decoding the
' result into a Bitmap. canSave and save act on the buffer left by the last updatePicture, which
' is emptied when input is rejected, so a save needs a successful updatePicture first.
Option Explicit On 
Option Strict On

Imports System.Runtime.InteropServices

Module MiBitmap

    ''' <summary>
    ''' Has no members of its own; it only groups the header, palette and image-building types.
    ''' </summary>
    Public Class fpBitmapClass

        ''' <summary>
        ''' write emits these fields in declaration order. bfType &amp;H4D42 goes out little-endian
        ''' as the bytes "BM". Sequential layout packed to 2 bytes gives Marshal.SizeOf the 14 bytes
        ''' that write emits.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, Pack:=2)>
        Public Class BITMAPFILEHEADER
            Public bfType As Int16
            Public bfSize As Int32
            Public bfReserved1 As Int16
            Public bfReserved2 As Int16
            Public bfOffBits As Int32

            Public Sub New()
                bfType = &H4D42
                bfSize = 0
                bfReserved1 = 0
                bfReserved2 = 0
                bfOffBits = 0
            End Sub

            Public Function write(ByRef bw As Global.System.IO.BinaryWriter) As Object
                bw.Write(bfType)
                bw.Write(bfSize)
                bw.Write(bfReserved1)
                bw.Write(bfReserved2)
                bw.Write(bfOffBits)
            End Function
        End Class

        ''' <summary>
        ''' The defaults describe an uncompressed 8-bit image with a 256-entry palette, matching
        ''' BITMAP256GRAYSCALECOLORTABLE. Sequential layout gives Marshal.SizeOf its 40 bytes.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Class BITMAPINFOHEADER
            Public biSize As Int32
            Public biWidth As Int32
            Public biHeight As Int32
            Public biPlanes As Int16
            Public biBitCount As Int16
            Public biCompression As Int32
            Public biSizeImage As Int32
            Public biXPelsPerMeter As Int32
            Public biYPelsPerMeter As Int32
            Public biClrUsed As Int32
            Public biClrImportant As Int32

            Public Sub New()
                biSize = 0
                biWidth = 0
                biHeight = 0
                biPlanes = 1
                biBitCount = 8
                biCompression = 0
                biSizeImage = 0
                biXPelsPerMeter = 0
                biYPelsPerMeter = 0
                biClrUsed = 256
                biClrImportant = 256
            End Sub

            Public Function write(ByRef bw As Global.System.IO.BinaryWriter) As Object
                bw.Write(biSize)
                bw.Write(biWidth)
                bw.Write(biHeight)
                bw.Write(biPlanes)
                bw.Write(biBitCount)
                bw.Write(biCompression)
                bw.Write(biSizeImage)
                bw.Write(biXPelsPerMeter)
                bw.Write(biYPelsPerMeter)
                bw.Write(biClrUsed)
                bw.Write(biClrImportant)
            End Function
        End Class

        ''' <summary>
        ''' Palette of 256 Int32 entries. init gives entry i the value i × &amp;H10101, so its three
        ''' low bytes are all i and blue, green and red are equal; entry 128, for example, is
        ''' &amp;H808080.
        ''' </summary>
        Public Class BITMAP256GRAYSCALECOLORTABLE
            ''' <summary>
            ''' Entry count used by size(). write uses bmiColors.Length instead, so the two agree
            ''' only while this stays 256, as New sets it.
            ''' </summary>
            Public GRAYSCALE_BMP As Int32
            Private bmiColors As Array

            Public Sub New()
                GRAYSCALE_BMP = 256
                bmiColors = Array.CreateInstance(GetType(Int32), GRAYSCALE_BMP)
            End Sub

            Public Function init() As Object
                Dim i As Integer
                Dim val As Int32
                Dim num_bmiColors As Int32

                val = 0

                num_bmiColors = bmiColors.Length

                For i = 0 To num_bmiColors - 1
                    bmiColors.SetValue(val, i)
                    val = val + &H10101
                Next i
            End Function

            ''' <summary>
            ''' 4 bytes per entry times 256 gives 1024.
            ''' </summary>
            Public Function size() As Int32
                Dim tmp As Int32 = 0

                tmp = Marshal.SizeOf(tmp)
                tmp = tmp * GRAYSCALE_BMP
                Return tmp
            End Function

            Public Function write(ByRef bw As Global.System.IO.BinaryWriter) As Object
                Dim i As Integer
                Dim tmp As Int32 = 0
                Dim num_bmiColors As Int32

                num_bmiColors = bmiColors.Length

                For i = 0 To num_bmiColors - 1
                    tmp = CType(Me.bmiColors.GetValue(i), Int32)
                    bw.Write(tmp)
                Next i
            End Function
        End Class

        Public Class fingerprintBmp

            ''' <summary>
            ''' Holds the complete BMP file from the last successful updatePicture, or an empty
            ''' array after a rejected call; canSave and save test this.
            ''' </summary>
            Private m_bBitmapImage As Array
            Private bmFileHdr As BITMAPFILEHEADER
            Private bmInfoHdr As BITMAPINFOHEADER
            Private bmColors As BITMAP256GRAYSCALECOLORTABLE

            Public Sub New()
                m_bBitmapImage = Array.CreateInstance(GetType(Byte), 0)
                bmFileHdr = New BITMAPFILEHEADER
                bmInfoHdr = New BITMAPINFOHEADER
                bmColors = New BITMAP256GRAYSCALECOLORTABLE
            End Sub

            ''' <summary>
            ''' Returns True after building and showing the image. bData holds one byte per pixel,
            ''' row after row, and only its first nWide × nHigh elements are used.
            ''' </summary>
            Public Function updatePicture(ByVal nWide As Integer, ByVal nHigh As Integer, ByVal bData As Array, ByRef fpPb As Global.System.Windows.Forms.PictureBox, ByRef bufferima() As Byte) As Boolean

                Dim bRet As Boolean = False

                ' Non-positive sizes, empty data or data shorter than nWide × nHigh leave nothing
                ' to save and return False.
                If (nWide > 0 And nHigh > 0 And bData.Length > 0) Then
                    Dim num_bData As Int32

                    num_bData = nWide * nHigh
                    If (bData.Length >= num_bData) Then
                        Dim bmpFHdrSize As Int32
                        Dim bmpIHdrSize As Int32
                        Dim bmpColorsSize As Int32
                        Dim nTotalImageSize As Int32

                        bmpFHdrSize = Marshal.SizeOf(bmFileHdr)
                        bmFileHdr.bfSize = bmpFHdrSize

                        '* Now initialize the other structures using the data we have
                        bmpIHdrSize = Marshal.SizeOf(bmInfoHdr)

                        bmInfoHdr.biSize = bmpIHdrSize
                        bmInfoHdr.biWidth = nWide
                        ' A positive height makes BMP rows run bottom-up, so the first row of
                        ' bData appears at the bottom of the picture.
                        bmInfoHdr.biHeight = nHigh
                        bmInfoHdr.biSizeImage = num_bData

                        bmpColorsSize = bmColors.size
                        ' Pixel data starts after both headers and the palette: 14 + 40 + 1024 =
                        ' 1078.
                        bmFileHdr.bfOffBits = bmpFHdrSize + bmpIHdrSize + bmpColorsSize

                        ' Reserves 3 bytes beyond its width for each row, enough for any row
                        ' padding. A width of 10 writes 10 + 2 pad bytes per row but reserves 13,
                        ' so unused zero bytes remain at the end and are counted in bfSize.
                        nTotalImageSize = CType(((nWide * (bmInfoHdr.biBitCount / 8)) + 3) * nHigh, Int32)
                        Dim bmFsize As Integer
                        bmFsize = bmpFHdrSize + bmpIHdrSize + bmpColorsSize + nTotalImageSize
                        bmFileHdr.bfSize = bmFsize
                        m_bBitmapImage = Array.CreateInstance(GetType(Byte), bmFsize)
                        Dim ms As Global.System.IO.MemoryStream
                        ' The stream writes straight into the fixed-size m_bBitmapImage array, so
                        ' writing past bmFsize would throw.
                        ms = New System.IO.MemoryStream(CType(m_bBitmapImage, Byte()))
                        Dim bw As Global.System.IO.BinaryWriter
                        bw = New Global.System.IO.BinaryWriter(ms)

                        bmFileHdr.write(bw)
                        bmInfoHdr.write(bw)
                        ' init refills the palette on every call before it is written.
                        bmColors.init()
                        bmColors.write(bw)

                        Dim tmp_byte As Byte
                        tmp_byte = 0
                        For y As Integer = 0 To num_bData - 1
                            ' Each element is converted to Byte; a value outside 0 to 255 throws
                            ' OverflowException.
                            tmp_byte = CType(bData.GetValue(y), Byte)
                            bw.Write(tmp_byte)
                            ' Each row ends padded with zeros to a multiple of 4 bytes, as BMP rows are.
                            If (y + 1) Mod nWide = 0 Then bw.Write(New Byte((4 - nWide Mod 4) Mod 4 - 1) {})
                        Next y

                        ' Rewinds so the Bitmap decoder reads from the start of the file.
                        ms.Seek(0, System.IO.SeekOrigin.Begin)

                        '////////////////////////// TO .BIN //////////////////////////////
                        'Inicialización del array de bytes con el tamaño del BMP
                        ReDim bufferima(CInt(ms.Length + 1))
                        'Copiamos el stream al array de bytes
                        bufferima = ms.ToArray()

                        '////////// SALIDA DEL BITMAP AL PICTUREBOX ////////////////
                        Dim localBmap As New System.Drawing.Bitmap(ms)

                        fpPb.Image = localBmap
                        fpPb.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
                        bw.Close()
                        bRet = True
                    Else
                        m_bBitmapImage = Array.CreateInstance(GetType(Byte), 0)
                    End If
                Else
                    m_bBitmapImage = Array.CreateInstance(GetType(Byte), 0)
                End If

                Return (bRet)
            End Function

            ''' <summary>
            ''' True only after a successful updatePicture.
            ''' </summary>
            Public Function canSave() As Boolean
                Return (m_bBitmapImage.Length > 0)
            End Function

            ''' <summary>
            ''' Writes the stored file to a path the user picks, and returns False when nothing is
            ''' stored or the dialog is cancelled.
            ''' </summary>
            Public Function save() As Boolean
                Dim bRet As Boolean = False

                If (m_bBitmapImage.Length > 0) Then
                    Dim ofd As New Windows.Forms.SaveFileDialog()
                    ofd.Filter = "Bitmap files (*.bmp)|*.bmp"
                    ofd.FilterIndex = 1
                    If (ofd.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        Dim fs As System.IO.FileStream
                        Dim sfilepath As String
                        sfilepath = ofd.FileName

                        Dim nIndex As Int32
                        Dim sExt As String = ".bmp"

                        ' The match is case-sensitive, so a name ending in .BMP becomes
                        ' name.BMP.bmp; a name containing .bmp anywhere after its first character
                        ' is kept as is.
                        nIndex = sfilepath.IndexOf(sExt)
                        If (nIndex <= 0) Then
                            sfilepath += sExt
                        End If

                        ' FileMode.Create replaces any existing file.
                        fs = New System.IO.FileStream(sfilepath, IO.FileMode.Create, IO.FileAccess.Write)
                        fs.Seek(0, System.IO.SeekOrigin.Begin)

                        '* Write the data to the file
                        fs.Write(CType(m_bBitmapImage, Byte()), 0, m_bBitmapImage.Length)
                        fs.Flush()
                        fs.Close()

                        bRet = True
                    End If
                End If

                Return (bRet)
            End Function
        End Class
    End Class
End Module
