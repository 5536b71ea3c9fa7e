' Holds a bitmap as a raw 32-bit byte buffer with its width, height and stride, so single pixels
' can be read and written by byte offset. GetBinaryData fills the buffer from a Bitmap, and
' CopyFrom takes over another instance's buffer. GetPixelValue and SetPixelValue index it as row *
' stride + column * 4, and ConvertByteToBitmap turns a buffer back into a Bitmap. PixelData
' overlays one Integer on four colour bytes for packing and unpacking.
Imports System.Runtime.InteropServices

Public Class ImageBaseN
    ''' <summary>
    ''' Explicit layout puts Clr32 and the four bytes on the same memory. On little-endian hardware
    ''' B is the low byte and A the high byte, matching ToArgb order; for example, A=255, R=1, G=2,
    ''' B=3 reads back as &amp;HFF010203.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Structure PixelData
        <FieldOffset(0)> Public Clr32 As Integer
        <FieldOffset(3)> Public A As Byte
        <FieldOffset(2)> Public R As Byte
        <FieldOffset(1)> Public G As Byte
        <FieldOffset(0)> Public B As Byte
    End Structure

    ''' <summary>
    ''' Packed ARGB integers; GetPixelValue starts its result from pxWhite.
    ''' </summary>
    Public pxWhite As Integer = Color.White.ToArgb And &HFFFFFFFF
    Public pxBlack As Integer = Color.Black.ToArgb And &HFFFFFFFF
    Public pxRed As Integer = Color.Red.ToArgb And &HFFFFFFFF
    Public pxYellow As Integer = Color.Yellow.ToArgb And &HFFFFFFFF
    Public pxGreen As Integer = Color.LightGreen.ToArgb And &HFFFFFFFF

    Private ImageWidthValue As Integer = 0
    Private ImageHeightValue As Integer = 0

    ''' <summary>
    ''' Row length in bytes, bytes per pixel and total buffer length. All are 0 after Clear.
    ''' </summary>
    Private ByteStride As Integer = 0
    Private ByteUnit As Integer = 0
    Private ByteSize As Integer = 0

    Private ByteBuffValue() As Byte
    Public ReadOnly Property ByteBuff() As Byte()
        Get
            Return ByteBuffValue
        End Get
    End Property

    Public ReadOnly Property ImageWidth As Integer
        Get
            Return ImageWidthValue
        End Get
    End Property

    Public ReadOnly Property ImageHeight As Integer
        Get
            Return ImageHeightValue
        End Get
    End Property

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Zeroes the first ByteSize bytes and shrinks the array. ReDim to -1 then leaves an empty,
        ' non-null array, so ByteBuff is never Nothing after construction.
        If (ByteBuffValue IsNot Nothing) Then
            Array.Clear(ByteBuffValue, 0, ByteSize)
            Array.Resize(ByteBuffValue, 0)
        End If
        ImageWidthValue = 0
        ImageHeightValue = 0
        ByteStride = 0
        ByteUnit = 0
        ByteSize = 0

        ReDim ByteBuffValue(-1)
    End Sub

    Public Sub CopyFrom(Source As ImageBaseN)
        ImageWidthValue = Source.ImageWidth
        ImageHeightValue = Source.ImageHeight

        ' The array reference is shared, not copied, so later SetPixelValue calls on either
        ' instance show in both.
        ByteBuffValue = Source.ByteBuff

        ' Four bytes per pixel is assumed, matching the layout GetBinaryData produces.
        ByteUnit = 4
        ByteSize = ByteBuff.Length
        ' Stride is derived from the buffer size. For example, a 400-byte buffer with 10 rows
        ' gives 40. An empty source has no rows and a stride of 0.
        ByteStride = If(ImageHeightValue = 0, 0, ByteSize / ImageHeightValue)
    End Sub

    ''' <summary>
    ''' The image reads from a copy of the file's bytes, which it keeps for its whole life, so the
    ''' file itself stays free.
    ''' </summary>
    Public Shared Function CreateImage(filename As String) As Image
        Dim st As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(filename))
        Dim im As Image = Image.FromStream(st)

        Return im
    End Function
    ''' <summary>
    ''' LockBits converts any source format to 4 bytes per pixel. For example, 10x3 pixels gives a
    ''' stride of 40 and 120 bytes. A failure is passed on to the caller.
    ''' </summary>
    Public Sub GetBinaryData(imageObj As Bitmap)
        Dim bmpList As Imaging.BitmapData = Nothing
        Try
            bmpList = imageObj.LockBits(New Rectangle(0, 0, imageObj.Width, imageObj.Height),
                                        Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)

            ImageWidthValue = imageObj.Width
            ImageHeightValue = imageObj.Height
            ByteUnit = 4
            ByteStride = bmpList.Stride
            ByteSize = ByteStride * bmpList.Height
            ' ReDim Preserve resizes to the new size, and the copy then overwrites every byte.
            ' Each pixel is stored in B, G, R, A byte order, as GetPixelValue reads it.
            ReDim Preserve ByteBuffValue(ByteSize - 1)

            System.Runtime.InteropServices.Marshal.Copy(bmpList.Scan0, ByteBuffValue, 0, ByteSize)
            imageObj.UnlockBits(bmpList)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Function ConvertByteToBitmap(data() As Byte, xsize As Integer, ysize As Integer) As Bitmap
        Try
            ' New Bitmap(w, h) is 32-bit ARGB, so stride * height bytes are copied straight from
            ' data, which must hold at least that many. Any failure returns Nothing instead of
            ' throwing.
            Dim bmp As New Bitmap(xsize, ysize)
            Dim bmpbuf As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height),
                               Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
            Dim ptr As IntPtr = bmpbuf.Scan0
            Dim size As Integer = bmpbuf.Stride * bmp.Height
            Marshal.Copy(data, 0, ptr, size)
            bmp.UnlockBits(bmpbuf)
            Return bmp

        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    Public Function ConvertByteToBitmap() As Object
        ' Rebuilds a Bitmap from this instance's own buffer and size, typed as Object.
        Return ConvertByteToBitmap(ByteBuffValue, ImageWidthValue, ImageHeight)
    End Function
    Public Function GetPixelValue(posX As Integer, posY As Integer) As PixelData
        Dim pixelData As New PixelData
        pixelData.Clr32 = pxWhite
        Try
            ' Outside the image the result is 0, transparent black. Inside, all four bytes
            ' overwrite the pxWhite start. Example: stride 40 at (x 2, y 1) gives offset 48, with
            ' A at byte 51.
            If (0 <= posY AndAlso posY < ImageHeightValue) AndAlso (0 <= posX AndAlso posX < ImageWidthValue) Then
                Dim pWork As UInteger = (posY * ByteStride) + (posX * ByteUnit)
                pixelData.A = ByteBuffValue(pWork + 3)
                pixelData.R = ByteBuffValue(pWork + 2)
                pixelData.G = ByteBuffValue(pWork + 1)
                pixelData.B = ByteBuffValue(pWork + 0)
            Else
                pixelData.Clr32 = 0
            End If
        Catch ex As Exception
            Throw
        End Try
        Return pixelData

    End Function
    Public Sub SetPixelValue(posX As Integer, posY As Integer, val As PixelData)
        Try
            ' Writes outside the image are silently ignored.
            If (0 <= posY AndAlso posY < ImageHeightValue) AndAlso (0 <= posX AndAlso posX < ImageWidthValue) Then
                Dim pWork As Integer = (posY * ByteStride) + (posX * ByteUnit)
                ByteBuffValue(pWork + 3) = val.A
                ByteBuffValue(pWork + 2) = val.R
                ByteBuffValue(pWork + 1) = val.G
                ByteBuffValue(pWork + 0) = val.B
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Packs four channels into one ARGB Integer through the PixelData overlay; PixelToArgb does
    ''' the reverse.
    ''' </summary>
    Public Function ArgbToPixel(a As Byte, r As Byte, g As Byte, b As Byte) As Integer
        Dim pixelData As New PixelData
        pixelData.A = a
        pixelData.R = r
        pixelData.G = g
        pixelData.B = b

        Return pixelData.Clr32
    End Function
    Public Sub PixelToArgb(val As Integer, ByRef a As Byte, ByRef r As Byte, ByRef g As Byte, ByRef b As Byte)
        Dim pixelData As New PixelData
        pixelData.Clr32 = val And &HFFFFFFFF
        a = pixelData.A
        r = pixelData.R
        g = pixelData.G
        b = pixelData.B
    End Sub

    Public Sub SetOpacity()

    End Sub
    Public Sub PixelToGrayscale(val As Integer, ByRef gray As Byte)
        Dim Pixel As New PixelData
        Dim Work As Integer

        Pixel.Clr32 = val And &HFFFFFFFF

        ' A fully zero pixel, transparent black as GetPixelValue returns off-image, maps to white
        ' 255.
        If (Pixel.A = 0 And Pixel.R = 0 And Pixel.G = 0 And Pixel.B = 0) Then
            gray = 255
        Else
            ' The luma weights sum to 1, so the result stays within 0..255. For example, R = G = B
            ' = 100 gives 29.9 + 58.7 + 11.4 = 100. Assigning to Integer rounds the Double.
            Work = (0.299 * Pixel.R) + (0.587 * Pixel.G) + (0.114 * Pixel.B) ' RGB値を輝度に
            gray = CByte(Work)
        End If
    End Sub

    ''' <summary>
    ''' Bounding box of the points, with X1, Y1 the minimum and X2, Y2 the maximum. For example, (3,
    ''' 5) and (1, 8) give 1, 5, 3, 8. An empty list leaves the ByRef arguments unchanged.
    ''' </summary>
    Public Sub GetRectPoints(points As Generic.List(Of Point), ByRef X1 As Integer, ByRef Y1 As Integer, ByRef X2 As Integer, ByRef Y2 As Integer)
        If (points.Count = 0) Then
            Return
        End If

        Dim Xv As Integer, Yv As Integer
        X1 = Integer.MaxValue : X2 = Integer.MinValue
        Y1 = Integer.MaxValue : Y2 = Integer.MinValue
        For i = 0 To points.Count - 1
            Xv = points(i).X
            Yv = points(i).Y
            If X1 > Xv Then X1 = Xv
            If X2 < Xv Then X2 = Xv
            If Y1 > Yv Then Y1 = Yv
            If Y2 < Yv Then Y2 = Yv
        Next i
    End Sub


End Class
