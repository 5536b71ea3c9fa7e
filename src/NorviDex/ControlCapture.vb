' Captures a Windows Forms control's appearance into a new Bitmap in one of three ways. The
' control can draw itself through DrawToBitmap, Windows can render the window into the bitmap's
' device context through PrintWindow, or the pixels already drawn can be copied with BitBlt. Each
' bitmap is sized from the control's Width and Height and is returned undisposed.
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class ControlCapture

    Private Declare Function PrintWindow Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal hDC As IntPtr, ByVal nFlags As Integer) As Boolean
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' Raster operation for BitBlt that copies source pixels unchanged.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020

    Public Shared Function CaptureByDrawToBitmap(ByVal ctrl As Control) As Bitmap
        Dim width As Integer = ctrl.Width
        Dim height As Integer = ctrl.Height

        Dim bmp As Bitmap = New Bitmap(width, height)
        ctrl.DrawToBitmap(bmp, New Rectangle(0, 0, width, height))

        Return bmp
    End Function

    Public Shared Function CaptureByPrintWindow(ByVal ctrl As Control) As Bitmap
        Dim width As Integer = ctrl.Width
        Dim height As Integer = ctrl.Height

        Dim bmp As Bitmap = New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim dc1 As IntPtr = g.GetHdc()

        ' Flag 0 asks for the whole window, not only its client area.
        PrintWindow(ctrl.Handle, dc1, 0)

        ' The device context handle must be released before the Graphics is disposed.
        g.ReleaseHdc(dc1)
        g.Dispose()
        Return bmp
    End Function

    Public Shared Function CaptureFromScreen(ByVal ctrl As Control) As Bitmap
        Dim g1 As Graphics = ctrl.CreateGraphics()

        ' Passing g1 gives the bitmap the same resolution as the control's display.
        Dim bmp As Bitmap = New Bitmap(ctrl.Width, ctrl.Height, g1)
        Dim g2 As Graphics = Graphics.FromImage(bmp)

        Dim dc1 As IntPtr = g1.GetHdc()
        Dim dc2 As IntPtr = g2.GetHdc()

        BitBlt(dc2, 0, 0, bmp.Width, bmp.Height, dc1, 0, 0, SRCCOPY)

        g1.ReleaseHdc(dc1)
        g2.ReleaseHdc(dc2)

        g2.Dispose()
        g1.Dispose()

        Return bmp
    End Function

End Class
