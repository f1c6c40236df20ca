' Declares Win32 memory routines from kernel32, the gdi32 StretchDIBits and SetStretchBltMode
' entry points, and structures shaped like the Windows bitmap headers, for drawing
' device-independent bitmaps. The test method loads an image from disk and locks it as one bit per
' pixel. It then copies the raw scan lines into a managed byte array and releases both the lock
' and the bitmap.
Imports System.Runtime.InteropServices
Imports System.Drawing.Image

Public Class ClassGeodib


    Private Const BI_RGB As Long = 0
    Private Const CBM_INIT As Integer = &H4
    Private Const DIB_RGB_COLORS As Integer = 0
    Private Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' The Global* routines work on movable blocks: a handle must be locked to get a usable
    ''' pointer, and unlocked before it is resized or freed.
    ''' </summary>
    Private Declare Function GlobalAlloc Lib "kernel32" Alias "GlobalAlloc" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Long

    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal lpvDest As Integer, ByVal lpvSource As Integer, ByVal cbCopy As Integer)

    Private Declare Sub FillMemory Lib "kernel32" Alias "RtlFillMemory" (ByVal lpvDest As Integer, ByVal lpSize As Integer, ByVal lpvalue _
     As Byte)


    Private Declare Function StretchDIBits Lib "gdi32" Alias "StretchDIBits" (ByVal hdc As Integer, ByVal x As Integer, ByVal y _
         As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal SrcX As Integer, ByVal SrcY As Integer, ByVal wSrcWidth As Integer, ByVal _
         wSrcHeight As Integer, ByVal lpBits As Integer, ByVal lpBitsInfo As BITMAPINFO, ByVal wUsage As Integer, ByVal dwRop As Integer) As _
         Integer

    Private Structure BITMAPFILEHEADER
        Dim bfType As Integer
        Dim bfSize As Long
        Dim bfReserved1 As Integer
        Dim bfReserved2 As Integer
        Dim bfOffBits As Long
    End Structure

    Public Structure BITMAPINFOHEADER
        Dim biSize As Long
        Dim biWidth As Long
        Dim biHeight As Long
        Dim biPlanes As Integer
        Dim biBitCount As Integer
        Dim biCompression As Long
        Dim biSizeImage As Long
        Dim biXPelsPerMeter As Long
        Dim biYPelsPerMeter As Long
        Dim biClrUsed As Long
        Dim biClrImportant As Long
    End Structure

    Public Structure RGBQUAD
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
        Dim rgbReserved As Byte
    End Structure

    ''' <summary>
    ''' Pairs the header with its palette, each entry in blue, green, red, reserved order; a one-bit
    ''' image uses two entries.
    ''' </summary>
    Public Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        Dim bmiColors() As RGBQUAD
    End Structure

    Private Declare Function GlobalLock Lib "kernel32" Alias "GlobalLock" (ByVal hMem As Integer) As Long

    Private Declare Function GlobalUnlock Lib "kernel32" Alias "GlobalUnlock" (ByVal hMem As Integer) As Long

    Private Declare Function SetStretchBltMode Lib "gdi32" Alias "SetStretchBltMode" (ByVal hdc As Integer, ByVal nStretchMode As _
         Integer) As Long


    Private Const SRCAND As Integer = &H8800C6

    Private Structure Rect
        Dim Left As Long
        Dim Top As Long
        Dim Right As Long
        Dim Bottom As Long
    End Structure

    Private Declare Function GlobalFree Lib "kernel32" Alias "GlobalFree" (ByVal hMem As Integer) As Long

    Private Declare Function GlobalReAlloc Lib "kernel32" Alias "GlobalReAlloc" (ByVal hMem As Integer, ByVal dwBytes As Integer, ByVal _
         wFlags As Integer) As Long

    Private Declare Function GlobalSize Lib "kernel32" Alias "GlobalSize" (ByVal hMem As Integer) As Long

    ''' <summary>
    ''' Stretch modes for SetStretchBltMode: when shrinking, deleting scans drops rows, while ANDing
    ''' scans merges them so black pixels of monochrome images survive.
    ''' </summary>
    Private Const STRETCH_DELETESCANS As Long = 3

    Private Const STRETCH_ANDSCANS As Long = 1


    Public Sub test(ByVal g As System.Drawing.Graphics)

        ' The constructor throws if the fixed path is missing or not an image.
        Dim bmpTest As New Bitmap("C:\test.tif")

        Dim rectPixel As New Rectangle(0, 0, bmpTest.Width, bmpTest.Height)
        ' Requesting Format1bppIndexed makes GDI+ hand back pixels converted to eight per byte,
        ' whatever the file's own format.
        Dim bmpdata As Imaging.BitmapData = bmpTest.LockBits(rectPixel, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format1bppIndexed)
        Dim ptrPixel As IntPtr = bmpdata.Scan0
        ' Stride is one row's byte width padded to four bytes: a 100-pixel row needs 13 bytes but
        ' has stride 16.
        Dim nbBytes As Integer = bmpdata.Stride * bmpdata.Height
        Dim arrayPixelData(nbBytes - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(ptrPixel, arrayPixelData, 0, nbBytes)
        ' Copying must end before UnlockBits, since Scan0 is valid only while locked; Dispose then
        ' frees the file the Bitmap holds open.
        bmpTest.UnlockBits(bmpdata)
        bmpTest.Dispose()

    End Sub
End Class
