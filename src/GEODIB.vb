Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Public Class GEODIB
    ''' <summary>
    ''' This matches the library file name libgfl311.dll used in every declaration below.
    ''' </summary>
    Public Const GFL_VERSION As String = "3.11"
    Public Const GFL_FALSE = 0
    Public Const GFL_TRUE = 1
    Public Const GFL_RESIZE_QUICK As Integer = &H0
    Public Const GFL_RESIZE_BILINEAR As Integer = &H1
    Public Const GFL_RESIZE_HERMITE As Integer = &H2
    Public Const GFL_RESIZE_GAUSSIAN As Integer = &H3
    Public Const GFL_RESIZE_BELL As Integer = &H4
    Public Const GFL_RESIZE_BSPLINE As Integer = &H5
    Public Const GFL_RESIZE_MITSHELL As Integer = &H6
    Public Const GFL_RESIZE_LANCZOS As Integer = &H7
    ''' <summary>
    ''' These are IPTC application record dataset numbers. They are listed by field, not in numeric
    ''' order.
    ''' </summary>
    Public Const GFL_IPTC_BYLINE As Integer = 80
    Public Const GFL_IPTC_BYLINETITLE As Integer = 85
    Public Const GFL_IPTC_CREDITS As Integer = 110
    Public Const GFL_IPTC_SOURCE As Integer = 115
    Public Const GFL_IPTC_CAPTIONWRITER As Integer = 122
    Public Const GFL_IPTC_CAPTION As Integer = 120
    Public Const GFL_IPTC_HEADLINE As Integer = 105
    Public Const GFL_IPTC_SPECIALINSTRUCTIONS As Integer = 40
    Public Const GFL_IPTC_OBJECTNAME As Integer = 5
    Public Const GFL_IPTC_DATECREATED As Integer = 55
    Public Const GFL_IPTC_RELEASEDATE As Integer = 30
    Public Const GFL_IPTC_TIMECREATED As Integer = 60
    Public Const GFL_IPTC_RELEASETIME As Integer = 35
    Public Const GFL_IPTC_CITY As Integer = 90
    Public Const GFL_IPTC_STATE As Integer = 95
    Public Const GFL_IPTC_COUNTRY As Integer = 101
    Public Const GFL_IPTC_COUNTRYCODE As Integer = 100
    Public Const GFL_IPTC_SUBLOCATION As Integer = 92
    Public Const GFL_IPTC_ORIGINALTRREF As Integer = 103
    Public Const GFL_IPTC_CATEGORY As Integer = 15
    Public Const GFL_IPTC_COPYRIGHT As Integer = 116
    Public Const GFL_IPTC_EDITSTATUS As Integer = 7
    Public Const GFL_IPTC_PRIORITY As Integer = 10
    Public Const GFL_IPTC_OBJECTCYCLE As Integer = 75
    Public Const GFL_IPTC_JOBID As Integer = 22
    Public Const GFL_IPTC_PROGRAM As Integer = 65
    Public Const GFL_IPTC_KEYWORDS As Integer = 25
    Public Const GFL_IPTC_SUPCATEGORIES As Integer = 20
    Public Const GFL_EXIF_MAKER As Integer = &H010F
    Public Const GFL_EXIF_MODEL As Integer = &H0110
    Public Const GFL_EXIF_ORIENTATION As Integer = &H0112
    Public Const GFL_EXIF_EXPOSURETIME As Integer = &H829A
    Public Const GFL_EXIF_FNUMBER As Integer = &H829D
    Public Const GFL_EXIF_DATETIME_ORIGINAL As Integer = &H9003
    Public Const GFL_EXIF_SHUTTERSPEED As Integer = &H9201
    Public Const GFL_EXIF_APERTURE As Integer = &H9202
    Public Const GFL_EXIF_MAXAPERTURE As Integer = &H9205
    Public Const GFL_EXIF_FOCALLENGTH As Integer = &H920A

    ''' <summary>
    ''' Values count up from 0 in the order listed.
    ''' </summary>
    Public Enum GFL_COLORMODEL As Integer
        GFL_CM_RGB = 0
        GFL_CM_GREY
        GFL_CM_CMY
        GFL_CM_CMYK
        GFL_CM_YCBCR
        GFL_CM_YUV16
        GFL_CM_LAB
        GFL_CM_LOGLUV
        GFL_CM_LOGL ' only for read
    End Enum

    ''' <summary>
    ''' Codes are not contiguous, so a returned value must be matched against these names rather
    ''' than used as an index.
    ''' </summary>
    Public Enum GFL_ERROR As Integer
        GFL_NO_ERROR = 0
        GFL_ERROR_FILE_OPEN = 1
        GFL_ERROR_FILE_READ = 2
        GFL_ERROR_FILE_CREATE = 3
        GFL_ERROR_FILE_WRITE = 4
        GFL_ERROR_NO_MEMORY = 5
        GFL_ERROR_UNKNOWN_FORMAT = 6
        GFL_ERROR_BAD_BITMAP = 7
        GFL_ERROR_BAD_FORMAT_INDEX = 10
        GFL_ERROR_BAD_PARAMETERS = 50
        GFL_UNKNOWN_ERROR = 255
    End Enum

    Public Enum GFL_CTYPE As Integer
        GFL_CTYPE_GREYSCALE = 0
        GFL_CTYPE_RGB
        GFL_CTYPE_BGR
        GFL_CTYPE_RGBA
        GFL_CTYPE_ABGR
        GFL_CTYPE_CMY
        GFL_CTYPE_CMYK
    End Enum

    Public Enum GFL_CORDER As Integer
        GFL_CORDER_INTERLEAVED = 0
        GFL_CORDER_SEQUENTIAL
        GFL_CORDER_SEPARATE
    End Enum

    ''' <summary>
    ''' Bit &amp;H1 selects right and bit &amp;H10 selects bottom. The combined names share values,
    ''' so BOTTOM_RIGHT = &amp;H11 is both bits together.
    ''' </summary>
    Public Enum GFL_ORIGIN As Integer
        GFL_LEFT = &H0
        GFL_RIGHT = &H1
        GFL_TOP = &H0
        GFL_BOTTOM = &H10
        GFL_TOP_LEFT = &H0
        GFL_BOTTOM_LEFT = &H10
        GFL_TOP_RIGHT = &H1
        GFL_BOTTOM_RIGHT = &H11
    End Enum

    ''' <summary>
    ''' Each type is a distinct bit.
    ''' </summary>
    Public Enum GFL_BITMAP_TYPE As Integer
        GFL_BINARY = &H1
        GFL_GREY = &H2
        GFL_COLORS = &H4
        GFL_RGB = &H10
        GFL_RGBA = &H20
        GFL_BGR = &H40
        GFL_ABGR = &H80
        GFL_BGRA = &H100
        GFL_ARGB = &H200
        GFL_CMYK = &H400
    End Enum

    Public Enum GFL_MODE_PARAMS As Integer
        GFL_MODE_NO_DITHER = 0
        GFL_MODE_PATTERN_DITHER
        GFL_MODE_HALTONE45_DITHER
        GFL_MODE_HALTONE90_DITHER
        GFL_MODE_ADAPTIVE
        GFL_MODE_FLOYD_STEINBERG
    End Enum

    ' Action Type
    Public Enum GFL_MODE As Integer
        ''' <summary>
        ''' Grey modes run from 1 to 9 and colour modes restart at 12. For example,
        ''' GFL_MODE_TO_256COLORS is 18 and GFL_MODE_TO_RGB is 19.
        ''' </summary>
        GFL_MODE_TO_BINARY = 1
        GFL_MODE_TO_4GREY
        GFL_MODE_TO_8GREY
        GFL_MODE_TO_16GREY
        GFL_MODE_TO_32GREY
        GFL_MODE_TO_64GREY
        GFL_MODE_TO_128GREY
        GFL_MODE_TO_216GREY
        GFL_MODE_TO_256GREY
        GFL_MODE_TO_8COLORS = 12
        GFL_MODE_TO_16COLORS
        GFL_MODE_TO_32COLORS
        GFL_MODE_TO_64COLORS
        GFL_MODE_TO_128COLORS
        GFL_MODE_TO_216COLORS
        GFL_MODE_TO_256COLORS
        GFL_MODE_TO_RGB
        GFL_MODE_TO_RGBA
        GFL_MODE_TO_BGR
        GFL_MODE_TO_ABGR
        GFL_MODE_TO_BGRA
        GFL_MODE_TO_ARGB
    End Enum

    Public Enum GFL_CANVASRESIZE As Integer
        GFL_CANVASRESIZE_CENTER = 0
        GFL_CANVASRESIZE_TOPLEFT
        GFL_CANVASRESIZE_TOPRIGHT
        GFL_CANVASRESIZE_BOTTOMLEFT
        GFL_CANVASRESIZE_BOTTOMRIGHT
        GFL_CANVASRESIZE_TOP
        GFL_CANVASRESIZE_BOTTOM
        GFL_CANVASRESIZE_LEFT
        GFL_CANVASRESIZE_RIGHT
    End Enum

    Public Enum GFL_COMPRESSION As Integer
        GFL_NO_COMPRESSION = 0
        GFL_RLE
        GFL_LZW
        GFL_JPEG
        GFL_ZIP
        GFL_SGI_RLE
        GFL_CCITT_RLE
        GFL_CCITT_FAX3
        GFL_CCITT_FAX3_2D
        GFL_CCITT_FAX4
        GFL_WAVELET
        GFL_LZW_PREDICTOR
        ''' <summary>
        ''' Named methods run from 0 to 11, and 255 is kept apart for an unknown method.
        ''' </summary>
        GFL_UNKNOWN_COMPRESSION = 255
    End Enum

    Public Const GFL_SAVE_REPLACE_EXTENSION = &H1
    Public Const GFL_SAVE_WANT_FILENAME = &H2
    Public Const GFL_SAVE_ANYWAY = &H4
    Public Const GFL_LOAD_SKIP_ALPHA As Integer = &H1
    Public Const GFL_LOAD_IGNORE_READ_ERROR As Integer = &H2
    Public Const GFL_LOAD_BY_EXTENSION_ONLY As Integer = &H4
    Public Const GFL_LOAD_READ_ALL_COMMENT As Integer = &H8
    Public Const GFL_LOAD_FORCE_COLOR_MODEL As Integer = &H10
    Public Const GFL_LOAD_PREVIEW_NO_CANVAS_RESIZE As Integer = &H20
    Public Const GFL_LOAD_BINARY_AS_GREY As Integer = &H40
    Public Const GFL_LOAD_ORIGINAL_COLORMODEL As Integer = &H80
    Public Const GFL_LOAD_ONLY_FIRST_FRAME As Integer = &H100
    Public Const GFL_LOAD_ORIGINAL_DEPTH As Integer = &H200
    Public Const GFL_LOAD_METADATA As Integer = &H400
    Public Const GFL_LOAD_COMMENT As Integer = &H800
    Public Const GFL_LOAD_HIGH_QUALITY_THUMBNAIL As Integer = &H1000
    ''' <summary>
    ''' These combine as bit flags, so 3 means a format is both readable and writable, as used in
    ''' GFL_FORMAT_INFORMATION.Status.
    ''' </summary>
    Public Const GFL_READ As Integer = 1 ' combined with the following constant
    Public Const GFL_WRITE As Integer = 2 ' combined with the previous constant

    Private Declare Function gflLibraryInit Lib "libgfl311.dll" Alias "gflLibraryInit" () As Integer

    Private Declare Sub gflLibraryExit Lib "libgfl311.dll" Alias "gflLibraryExit" ()
    ''' <summary>
    ''' The name is passed as an ANSI string, whatever character set Auto would pick.
    ''' </summary>
    Private Declare Auto Function gflGetFormatIndexByName Lib "libgfl311.dll" Alias "gflGetFormatIndexByName" (<MarshalAs(UnmanagedType.LPStr)> ByVal Name As String) As Integer
    ''' <summary>
    ''' The name belongs to the library: it comes back as a pointer, read with
    ''' Marshal.PtrToStringAnsi, so that the marshaller does not free it. gflGetErrorString alike.
    ''' </summary>
    Private Declare Auto Function gflGetFormatNameByIndex Lib "libgfl311.dll" Alias "gflGetFormatNameByIndex" (ByVal Index As Integer) As IntPtr

    Private Declare Function gflLoadBitmap Lib "libgfl311.dll" (ByVal filename As String, ByRef BITMAP As Integer, ByRef params As GFL_LOAD_PARAMS, ByRef info As GFL_FILE_INFORMATION) As Integer

    Private Declare Function gflResize Lib "libgfl311.dll" Alias "gflResize" (ByVal src As IntPtr, ByRef Dst As GFL_BITMAP, ByVal Width As Integer, ByVal Height As Integer, ByVal method As UInteger, ByVal Flags As UInteger) As Integer

    Private Declare Sub gflGetDefaultLoadParams Lib "libgfl311.dll" (ByRef params As GFL_LOAD_PARAMS)

    Private Declare Sub gflGetDefaultSaveParams Lib "libgfl311.dll" (ByRef params As GFL_SAVE_PARAMS)

    Private Declare Sub gflFreeBitmapData Lib "libgfl311.dll" (ByVal BITMAP As IntPtr)

    Private Declare Function gflSaveBitmap Lib "libgfl311.dll" (ByVal filename As String, ByVal BITMAP As GFL_BITMAP, ByRef params As GFL_SAVE_PARAMS) As Integer

    Public Declare Function gflRotateFine Lib "libgfl311.dll" Alias "gflRotateFine" (ByVal src As GFL_BITMAP, ByRef dest As GFL_BITMAP, ByVal angle As Double, ByRef Color As GEODIB.GFL_COLOR) As Integer

    Public Declare Function gflMemoryAlloc Lib "libgfl311.dll" (ByVal Size As Integer) As Integer

    Public Declare Function gflMemoryRealloc Lib "libgfl311.dll" (ByVal Ptr As Integer, ByVal Size As Integer) As Integer

    Public Declare Sub gflMemoryFree Lib "libgfl311.dll" (ByVal Ptr As Integer)

    Public Declare Function gflGetVersion Lib "libgfl311.dll" () As Integer

    Public Declare Function gflGetVersionOfLibformat Lib "libgfl311.dll" () As Integer

    Public Declare Function gflGetNumberOfFormat Lib "libgfl311.dll" () As Integer

    Public Declare Sub gflEnableLZW Lib "libgfl311.dll" (ByVal Enable As Byte)

    Public Declare Sub gflSetPluginsPathname Lib "libgfl311.dll" (ByVal Path As String)

    Public Declare Function gflFormatIsSupported Lib "libgfl311.dll" (ByVal Name As String) As Byte

    Public Declare Function gflFormatIsWritableByIndex Lib "libgfl311.dll" (ByVal Index As Integer) As Byte

    Public Declare Function gflFormatIsWritableByName Lib "libgfl311.dll" (ByVal Name As String) As Byte

    Public Declare Function gflFormatIsReadableByIndex Lib "libgfl311.dll" (ByVal Index As Integer) As Byte

    Public Declare Function gflFormatIsReadableByName Lib "libgfl311.dll" (ByVal Name As String) As Byte

    Public Declare Function gflGetDefaultFormatSuffixByIndex Lib "libgfl311.dll" (ByVal Index As Integer) As Integer

    Public Declare Function gflGetDefaultFormatSuffixByName Lib "libgfl311.dll" (ByVal Name As String) As Integer

    Public Declare Function gflGetFormatDescriptionByIndex Lib "libgfl311.dll" (ByVal Index As Integer) As Integer

    Public Declare Function gflGetFormatDescriptionByName Lib "libgfl311.dll" (ByVal Name As String) As Integer

    Public Declare Function gflGetFormatInformationByName Lib "libgfl311.dll" (ByVal Name As String, ByRef info As GFL_FORMAT_INFORMATION) As Integer

    Public Declare Function gflGetFormatInformationByIndex Lib "libgfl311.dll" (ByVal Index As Integer, ByRef info As GFL_FORMAT_INFORMATION) As Integer

    Public Declare Function gflGetErrorString Lib "libgfl311.dll" (ByVal ErrorCode As Integer) As IntPtr

    Public Declare Function gflGetLabelForColorModel Lib "libgfl311.dll" (ByVal color_model As Integer) As Integer

    Public Declare Function gflGetFileInformation Lib "libgfl311.dll" (ByVal filename As String, ByVal Index As Integer, ByRef info As GFL_FILE_INFORMATION) As Integer

    Public Declare Sub gflFreeFileInformation Lib "libgfl311.dll" (ByRef info As GFL_FILE_INFORMATION)

    Public Declare Sub gflGetDefaultPreviewParams Lib "libgfl311.dll" (ByRef params As GFL_LOAD_PARAMS)

    Public Declare Function gflLoadPreview Lib "libgfl311.dll" (ByVal filename As String, ByVal Width As Integer, ByVal Height As Integer, ByRef BITMAP As IntPtr, ByRef params As GFL_LOAD_PARAMS, ByRef info As GFL_FILE_INFORMATION) As Integer

    Public Declare Function gflSaveBitmapIntoHandle Lib "libgfl311.dll" (ByVal Handle As Integer, ByRef BITMAP As GFL_BITMAP, ByRef params As GFL_SAVE_PARAMS) As Integer

    Public Declare Function gflLoadPreviewFromHandle Lib "libgfl311.dll" (ByVal Handle As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef BITMAP As Integer, ByRef params As GFL_LOAD_PARAMS, ByRef info As GFL_FILE_INFORMATION) As Integer

    Declare Function gflLoadBitmapFromHandle Lib "libgfl311.dll" (ByVal Handle As Integer, ByRef BITMAP As Integer, ByRef params As GFL_LOAD_PARAMS, ByRef info As GFL_FILE_INFORMATION) As Integer

    Public Declare Function gflFileCreate Lib "libgfl311.dll" (ByRef Handle As Integer, ByVal filename As String, ByVal image_count As Integer, ByRef params As GFL_SAVE_PARAMS) As Integer

    Public Declare Function gflFileAddPicture Lib "libgfl311.dll" (ByVal Handle As Integer, ByRef BITMAP As GFL_BITMAP) As Integer

    Public Declare Sub gflFileClose Lib "libgfl311.dll" (ByVal Handle As Integer)

    Public Declare Function gflCloneBitmap Lib "libgfl311.dll" (ByRef BITMAP As GFL_BITMAP) As IntPtr

    Public Declare Function gflAllockBitmap Lib "libgfl311.dll" (ByVal bmptype As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Line_padding As Integer, ByRef Color As GFL_COLOR) As Integer

    Public Declare Sub gflFreeBitmap Lib "libgfl311.dll" (ByRef BITMAP As GFL_BITMAP)

    Public Declare Sub gflFreeBitmapLong Lib "libgfl311.dll" Alias "gflFreeBitmap" (ByVal BITMAP As Integer)

    Public Declare Sub gflFreeBitmapDataLong Lib "libgfl311.dll" Alias "gflFreeBitmapData" (ByVal BITMAP As Integer)

    Public Declare Function gflLoadBitmapFromMemory Lib "libgfl311.dll" (ByRef data As Byte, ByVal dat_length As Integer, ByRef BITMAP As Integer, ByRef params As GFL_LOAD_PARAMS, ByRef info As GFL_FILE_INFORMATION) As Integer

    Public Declare Function gflLoadEXIF Lib "libgfl311.dll" (ByVal FileName As String, ByVal Flags As Integer) As Integer

    Public Declare Function gflSetColorAt Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByVal x As Integer, ByVal y As Integer, ByRef Color As GFL_COLOR) As Integer

    Public Declare Function gflGetColorAt Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByVal x As Integer, ByVal y As Integer, ByRef Color As GFL_COLOR) As Integer

    Public Declare Function gflChangeColorDepth Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByVal Mode As GFL_MODE, ByVal params As GFL_MODE_PARAMS) As Integer

    Public Declare Function gflReplaceColor Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByRef Color As GFL_COLOR, ByRef new_color As GFL_COLOR, ByVal Tolerance As Integer) As Integer

    Public Declare Function gflFlipVertical Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer) As Integer

    Public Declare Function gflFlipHorizontal Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer) As Integer

    Public Declare Function gflCrop Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByRef Rect As GFL_RECT) As Integer

    Public Declare Function gflResizeCanvas Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Mode As GFL_CANVASRESIZE, ByRef Color As GFL_COLOR) As Integer

    Public Declare Function gflRotate Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByVal angle As Integer, ByRef Color As GFL_COLOR) As Integer

    Public Declare Function gflBitblt Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Rect As GFL_RECT, ByRef Dst As GFL_BITMAP, ByVal x_dest As Integer, ByVal y_dest As Integer) As Integer

    Public Declare Function gflBitbltEx Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Rect As GFL_RECT, ByRef Dst As GFL_BITMAP, ByVal x_dest As Integer, ByVal y_dest As Integer) As Integer

    Public Declare Function gflAutoCrop Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByRef Dst As Integer, ByRef Color As GFL_COLOR, ByVal Tolerance As Integer) As Integer

    Public Declare Function gflMerge Lib "libgfl311.dll" (ByRef src As Integer, ByRef Origin As GFL_POINT, ByRef Opacity As Integer, ByVal num_bitmap As Integer, ByRef Dst As Integer) As Integer

    Public Declare Function gflBitmapGetIPTCValue Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByVal id As Integer, ByVal Name As String, ByVal value_length As Integer) As Integer

    Public Declare Function gflBitmapGetEXIFValue Lib "libgfl311.dll" (ByRef src As GFL_BITMAP, ByVal tag As Integer, ByVal Name As String, ByVal value_length As Integer) As Integer

    Private Declare Function StretchDIBits Lib "gdi32" (ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal SrcX As Integer, ByVal SrcY As Integer, ByVal wSrcWidth As Integer, ByVal wSrcHeight As Integer, ByVal lpBits As IntPtr, ByRef lpBitsInfo As BITMAPINFO, ByVal wUsage As UInteger, ByVal dwRop As UInteger) As Integer

    Private Declare Function SetStretchBltMode Lib "gdi32" (ByVal hdc As IntPtr, ByVal nStretchMode As Integer) As Integer

    Private Declare Function SetMapMode Lib "gdi32" (ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer

    ''' <summary>
    ''' Win32 GDI values used with StretchDIBits and SetStretchBltMode.
    ''' </summary>
    Const BI_RGB = 0
    Const CBM_INIT = &H4
    Const DIB_RGB_COLORS = 0
    Const SRCCOPY = &HCC0020, SRCAND = &H8800C6
    Const STRETCH_DELETESCANS = 3, STRETCH_ANDSCANS = 1
    ''' <summary>
    ''' ptr holds the address of the library's bitmap from the last load. GFL holds a copy of its
    ''' fields.
    ''' </summary>
    Dim ptr As IntPtr
    Dim GFL As GFL_BITMAP


    Public Property Chemin As String
        Get
            Return mChemin
        End Get
        Set(ByVal value As String)
            mChemin = value
        End Set
    End Property
    Public Property Nomfichier As String
        Get
            Return mNomFichier
        End Get
        Set(ByVal value As String)
            mNomFichier = value
        End Set
    End Property
    Public Property Extention As String
        Get
            Return mExtention
        End Get
        Set(ByVal value As String)
            mExtention = value
        End Set
    End Property

    Private mChemin, mNomFichier, mExtention As String
    ''' <summary>
    ''' Stores the three parts that ChargeImage joins into the file path.
    ''' </summary>
    Public Sub New(ByVal chemin As String, ByVal Nomfichier As String, ByVal extention As String)
        Me.mChemin = chemin : Me.mNomFichier = Nomfichier : Me.mExtention = extention

    End Sub
    Public Function scanalign(ByVal pwidth As Long) As Integer
        ' Rounds a byte count up to the next multiple of 4, since each DIB scanline must start on
        ' a 4-byte boundary. And -4 clears the two low bits after adding 3, so 10 becomes 12 and
        ' 12 stays 12.
        Return (pwidth + 3) And -4
    End Function
    ''' <summary>
    ''' Returns the padded length of one DIB row for 1, 4, 8 and 24 bits per pixel. For example, 1
    ''' bit at width 100 gives (100+7)\8 = 13, padded to 16; 24 bits at width 101 gives 303, padded
    ''' to 304.
    ''' </summary>
    Public Function byteperscanline(ByVal pwidth As Long, ByVal bitcount As Long) As Integer
        Select Case bitcount
            Case 1
                byteperscanline = scanalign((pwidth + 7) \ 8)
            Case 4
                byteperscanline = scanalign((pwidth + 1) \ 2)
            Case 8
                byteperscanline = scanalign(pwidth)
            Case 24
                byteperscanline = scanalign(pwidth * 3)
            Case 32
        End Select
    End Function
    Public Structure RGBQUAD
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
        Dim rgbReserved As Byte
    End Structure
    ''' <summary>
    ''' The offsets pin each field to the position GDI reads it from, giving a 40-byte header.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)> _
    Public Structure BITMAPINFOHEADER
        '//New Explicit Definition of Header
        <FieldOffset(0)> Dim biSize As Int32
        <FieldOffset(4)> Dim biWidth As Int32
        <FieldOffset(8)> Dim biHeight As Int32
        <FieldOffset(12)> Dim biPlanes As Int16
        <FieldOffset(14)> Dim biBitCount As Int16
        <FieldOffset(16)> Dim biCompression As Int32
        <FieldOffset(20)> Dim biSizeImage As Int32
        <FieldOffset(24)> Dim biXPelsperMeter As Int32
        <FieldOffset(28)> Dim biYPelsPerMeter As Int32
        <FieldOffset(32)> Dim biClrUsed As Int32
        <FieldOffset(36)> Dim biClrImportant As Int32
    End Structure
    Public Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        ''' <summary>
        ''' This marshals as a fixed block of 256 four-byte entries right after the header. Each
        ''' palette branch in extGetDIBFromBitmap allocates exactly 256 entries to match.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Dim bmiColors() As RGBQUAD
    End Structure
    Public Structure GFL_COLOR
        Dim Red As Integer
        Dim Green As Integer
        Dim Blue As Integer
        Dim Alpha As Integer
    End Structure
    Public Structure GFL_POINT
        Dim x As Integer
        Dim y As Integer
    End Structure
    Public Structure GFL_RECT
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
    End Structure

    ''' <summary>
    ''' Builds the header and palette that describe GFL's pixel buffer to StretchDIBits. It reads
    ''' GFL, so ChargeImage must have run first.
    ''' </summary>
    Public Function extGetDIBFromBitmap() As GEODIB.BITMAPINFO
        Dim bminfo As GEODIB.BITMAPINFO
        bminfo = New GEODIB.BITMAPINFO
        Dim ColorMap As GFL_COLORMAP
        ColorMap = New GFL_COLORMAP
        ' With the explicit layout, this is 40 bytes, the size GDI expects in biSize.
        bminfo.bmiHeader.biSize = Marshal.SizeOf(bminfo.bmiHeader)
        bminfo.bmiHeader.biWidth = GFL.Width
        bminfo.bmiHeader.biHeight = GFL.Height
        bminfo.bmiHeader.biPlanes = 1
        bminfo.bmiHeader.biCompression = BI_RGB
        bminfo.bmiHeader.biClrImportant = 0
        If GFL.Xdpi = GFL.Ydpi Then
            If GFL.Xdpi <> 0 Then
                ' Converts dots per inch to pixels per metre. For example, 300 / 25.4 * 1000 =
                ' 11811.
                bminfo.bmiHeader.biXPelsperMeter = CInt((GFL.Xdpi) / 25.4 * 1000)
                bminfo.bmiHeader.biYPelsPerMeter = CInt((GFL.Ydpi) / 25.4 * 1000)
            Else
                ' When both resolutions are 0, a fixed 100 pixels per metre is written instead of
                ' 0.
                bminfo.bmiHeader.biXPelsperMeter = 100
                bminfo.bmiHeader.biYPelsPerMeter = 100
            End If
        Else
            ' When the two resolutions differ, each axis is converted on its own.
            bminfo.bmiHeader.biXPelsperMeter = CInt((GFL.Xdpi) / 25.4 * 1000)
            bminfo.bmiHeader.biYPelsPerMeter = CInt((GFL.Ydpi) / 25.4 * 1000)
        End If
        Select Case GFL.Type
            Case GFL_BITMAP_TYPE.GFL_BINARY ' image 1 bit
                bminfo.bmiHeader.biBitCount = 1
                bminfo.bmiHeader.biSizeImage = byteperscanline(GFL.Width, 1) * GFL.Height
                bminfo.bmiHeader.biClrUsed = 2
            Case GFL_BITMAP_TYPE.GFL_GREY, GFL_BITMAP_TYPE.GFL_COLORS
                bminfo.bmiHeader.biBitCount = 8
                bminfo.bmiHeader.biSizeImage = byteperscanline(GFL.Width, 8) * GFL.Height
                bminfo.bmiHeader.biClrUsed = 0
            Case GFL_BITMAP_TYPE.GFL_BGR, GFL_BITMAP_TYPE.GFL_RGB
                bminfo.bmiHeader.biBitCount = 24
                bminfo.bmiHeader.biSizeImage = byteperscanline(GFL.Width, 24) * GFL.Height
                bminfo.bmiHeader.biClrUsed = 0

        End Select

        Select Case GFL.Type
            ' The colour map is read as three 256-byte planes: red at offset 0, green at 256 and
            ' blue at 512.
            Case GFL_BITMAP_TYPE.GFL_COLORS 'Indexed or Black Withe color
                Marshal.Copy(GFL.ColorMap, ColorMap.Red, 0, 256)
                Marshal.Copy(GFL.ColorMap + 256, ColorMap.Green, 0, 256)
                Marshal.Copy(GFL.ColorMap + 512, ColorMap.Blue, 0, 256)
                ReDim bminfo.bmiColors(255)
                Dim i As Integer
                For i = 0 To 255
                    bminfo.bmiColors(i).rgbBlue = ColorMap.Blue(i)
                    bminfo.bmiColors(i).rgbGreen = ColorMap.Green(i)
                    bminfo.bmiColors(i).rgbRed = ColorMap.Red(i)
                Next i

            ' Index 0 is black and index 1 is white, which matches biClrUsed = 2 set above.
            Case GFL_BITMAP_TYPE.GFL_BINARY
                ReDim bminfo.bmiColors(255)
                bminfo.bmiColors(0).rgbBlue = 0
                bminfo.bmiColors(0).rgbGreen = 0
                bminfo.bmiColors(0).rgbRed = 0
                bminfo.bmiColors(1).rgbBlue = 255
                bminfo.bmiColors(1).rgbGreen = 255
                bminfo.bmiColors(1).rgbRed = 255

            ' Each index maps to the grey of the same level, so pixel value 128 shows as
            ' RGB(128,128,128).
            Case GFL_BITMAP_TYPE.GFL_GREY 'gris sur 8 bits
                ReDim bminfo.bmiColors(255)
                For i As Integer = 0 To 255
                    bminfo.bmiColors(i).rgbBlue = CByte(i)
                    bminfo.bmiColors(i).rgbGreen = CByte(i)
                    bminfo.bmiColors(i).rgbRed = CByte(i)
                Next i


        End Select


        Return bminfo


    End Function
    ''' <summary>
    ''' Loads the file at Chemin + Nomfichier + "." + Extention into ptr and GFL. The library is
    ''' initialised and released around this call only.
    ''' </summary>
    Public Sub ChargeImage()
        Dim res As Integer
        Dim chemin As String
        Dim fileInfo As GEODIB.GFL_FILE_INFORMATION
        Dim Params As GEODIB.GFL_LOAD_PARAMS
        Params = New GEODIB.GFL_LOAD_PARAMS
        fileInfo = New GEODIB.GFL_FILE_INFORMATION
        res = 0
        ' chargement de la librairie
        gflLibraryInit()
        '  Récupère les options de chargement dans la structure FGFL_LOAD_PARAMS
        gflGetDefaultLoadParams(Params)
        ' Modifie les options à notre valeur
        ' GFL_LOAD_SKIP_ALPHA = le canal alpha (transparence) est ignoré
        ' GFL_LOAD_BY_EXTENSION_ONLY = le format est reconnu uniquement par l'extension du fichier
        ' GFL_LOAD_FORCE_COLOR_MODEL = a colour image is loaded in ColorModel, GFL_BGR below, the
        ' byte order of a DIB; without this flag the library ignores ColorModel
        Params.Flags = GFL_LOAD_SKIP_ALPHA Or GFL_LOAD_BY_EXTENSION_ONLY Or GFL_LOAD_FORCE_COLOR_MODEL
        Params.FormatIndex = -1 ' -1 indique que le format sera détecté en fonction du nom du fichier
        ' A DIB with a positive biHeight, as extGetDIBFromBitmap builds it, is read bottom row
        ' first, so the library must lay out the rows from the bottom.
        Params.Origin = GFL_ORIGIN.GFL_BOTTOM_LEFT 'permet que l'image sera correctement affichée
        Params.ColorModel = GFL_BITMAP_TYPE.GFL_BGR
        ' This 4-byte row padding matches the padding that byteperscanline assumes for
        ' biSizeImage, so GFL.Data can be passed to StretchDIBits without copying rows.
        Params.LinePadding = 4 '  comme les scanlines sont toutes alignées sur 4 octets, il est toujours possible de les afficher avec la fonction API StretchDIBits

        ' No separator is inserted between the parts, so Chemin must already end with one. For
        ' example, "C:\img\" + "a" + "." + "jpg" gives "C:\img\a.jpg".
        chemin = mChemin + mNomFichier + "." + mExtention
        res = GEODIB.gflLoadBitmap(chemin, ptr, Params, fileInfo)
        ' A file that is missing or unreadable leaves no bitmap at ptr: the library's message is
        ' raised instead.
        If res <> GFL_ERROR.GFL_NO_ERROR Then
            Dim message As String = chemin + " : " + Marshal.PtrToStringAnsi(gflGetErrorString(res))
            GEODIB.gflLibraryExit()
            Throw New IOException(message)
        End If
        If GFL Is Nothing Then GFL = New GFL_BITMAP
        ' GFL receives a copy of the native bitmap's fields, but its Data and ColorMap members
        ' still point into memory the library owns at ptr.
        System.Runtime.InteropServices.Marshal.PtrToStructure(ptr, GFL)

        ' libération de la DLL
        GEODIB.gflLibraryExit()

    End Sub
    ''' <summary>
    ''' Saves GFL in the format given by name. The name is turned into a format index by the
    ''' library.
    ''' </summary>
    Public Sub Enregistre(ByVal nomcomplet As String, ByVal nomformat As String, ByVal compression As GEODIB.GFL_COMPRESSION)
        Dim res As Integer
        Dim Params As GEODIB.GFL_SAVE_PARAMS
        ' initialise la structure FGFL_SAVE_PARAMS
        Params = New GEODIB.GFL_SAVE_PARAMS
        ' Initialisation de la librairie
        GEODIB.gflLibraryInit()
        GEODIB.gflGetDefaultSaveParams(Params)
        Params.Flags = GEODIB.GFL_SAVE_REPLACE_EXTENSION
        Params.FormatIndex = GEODIB.gflGetFormatIndexByName(nomformat)
        Params.Compression = compression
        res = GEODIB.gflSaveBitmap(nomcomplet, GFL, Params)
        ' libération de la DLL
        GEODIB.gflLibraryExit()
    End Sub
    ''' <summary>
    ''' Same as the overload above, but the caller supplies the format index directly.
    ''' </summary>
    Public Sub Enregistre(ByVal nomcomplet As String, ByVal formatindex As Integer, ByVal compression As GEODIB.GFL_COMPRESSION)
        Dim res As Integer
        Dim Params As GEODIB.GFL_SAVE_PARAMS
        ' initialise la structure FGFL_SAVE_PARAMS
        Params = New GEODIB.GFL_SAVE_PARAMS
        ' Initialisation de la librairie
        GEODIB.gflLibraryInit()
        GEODIB.gflGetDefaultSaveParams(Params)
        Params.Flags = GEODIB.GFL_SAVE_REPLACE_EXTENSION
        Params.FormatIndex = formatindex
        Params.Compression = compression
        res = GEODIB.gflSaveBitmap(nomcomplet, GFL, Params)
        ' libération de la DLL
        GEODIB.gflLibraryExit()
    End Sub

    ''' <summary>
    ''' Frees the pixel data of the bitmap loaded at ptr. GFL still holds the pointers copied at
    ''' load time.
    ''' </summary>
    Public Sub LibereImage()
        ' Initialisation de la librairie
        GEODIB.gflLibraryInit()
        ' Libération des datas du bitmap
        GEODIB.gflFreeBitmapData(ptr)
        ' libération de la DLL
        GEODIB.gflLibraryExit()
    End Sub
    ''' <summary>
    ''' Draws the loaded image at the top-left of G at one tenth of its width and height.
    ''' </summary>
    Public Sub affiche(ByVal G As Drawing.Graphics)
        Dim dibinfo As GEODIB.BITMAPINFO
        Dim oldmode As Integer = 0
        Dim hdc As IntPtr

        dibinfo = Me.extGetDIBFromBitmap()
        hdc = G.GetHdc()
        ' Mode 1 is MM_TEXT, so one logical unit is one device pixel and the sizes passed below
        ' are in pixels.
        SetMapMode(hdc, 1)

        If (dibinfo.bmiHeader.biBitCount = 1) Then
            ' STRETCH_ANDSCANS keeps black pixels when a 1-bit image is shrunk.
            ' STRETCH_DELETESCANS drops whole rows and columns for other depths.
            oldmode = SetStretchBltMode(hdc, STRETCH_ANDSCANS)
        Else
            oldmode = SetStretchBltMode(hdc, STRETCH_DELETESCANS)
        End If

        ' Width / 10 is a floating division rounded to the nearest even integer when converted, so
        ' 1005 gives 100 and 1015 gives 102. SRCAND combines the image with what is already on the
        ' surface by a bitwise AND, so the picture looks unchanged only over a white background.
        StretchDIBits(hdc, 0, 0, GFL.Width / 10, GFL.Height / 10, 0, 0, GFL.Width, GFL.Height, GFL.Data, dibinfo, DIB_RGB_COLORS, SRCAND)
        ' Restores the mode saved above before the device context is handed back.
        oldmode = SetStretchBltMode(hdc, oldmode)
        ' This must pair with GetHdc above before G is used to draw again.
        G.ReleaseHdc()

    End Sub
    Public Sub Rotation(ByVal angle As Double)
        Dim Color As GFL_COLOR
        Dim res As Integer
        ' The fill colour is white for the corners a rotation uncovers. Alpha is left at 0.
        Color.Green = 255
        Color.Red = 255
        Color.Blue = 255

        res = gflRotateFine(GFL, GFL, angle, Color)
    End Sub
    Public Sub retaille(ByVal n As Integer)
        Dim res As Integer
        ' Both sides are divided with integer division. For example, n = 3 on 1000 x 700 gives 333
        ' x 233, and n = 0 raises DivideByZeroException.
        res = gflResize(ptr, GFL, GFL.Width \ n, GFL.Height \ n, GEODIB.GFL_RESIZE_BILINEAR, GFL_FALSE)

    End Sub

    <StructLayout(LayoutKind.Sequential)> _
    Structure SAVE_CALLBACK_STRUCT

        ''' <summary>
        ''' Each field holds a 32-bit function pointer. The order must match the native callback
        ''' table, because the layout is sequential.
        ''' </summary>
        Dim Write As Integer
        Dim Tell As Integer
        Dim Seek As Integer
        Dim GetLine As Integer
        Dim GetLineParams As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Structure LOAD_CALLBACK_STRUCT

        ''' <summary>
        ''' Field order must match the native load callback table. Inserting or removing a field
        ''' shifts every later one.
        ''' </summary>
        Dim Read As Integer
        Dim Tell As Integer
        Dim Seek As Integer
        Dim AllocateBitmap As Integer
        Dim AllocateBitmapParams As Integer
        Dim Progress As Integer
        Dim ProgressParams As Integer
        Dim WantCancel As Integer
        Dim WantCancelParams As Integer
    End Structure

    ' LOAD structures
    <StructLayout(LayoutKind.Sequential)> _
    Structure GFL_LOAD_PARAMS
        ' To modify prior to loading
        ' Flags serves to activate the options below
        Dim Flags As Integer
        ' Format to load or -1 for automatic detection
        Dim FormatIndex As Integer
        ' In case of multipage file, the wanted image
        Dim ImageWanted As Integer
        ' Load orientation - if GFL_ORIGIN then will return GFL_TOP|GFL_LEFT image
        Dim Origin As Short
        ' Force loading color model into one color model
        Dim ColorModel As Short
        ' Force loading linepadding as linepadding multiple, default is 1
        Dim LinePadding As Integer
        ' If a color image has an alpha channel, this value will be used as default value 
        ' if you want the alpha channel to be ignored, just add the constant GFL_LOAD_SKIP_ALPHA to options
        Dim DefaultAlpha As Byte
        ' Indicates that if image is non layer image always loads the composite
        Dim PsdNoAlphaForNonLayer As Byte
        ' For PngComposeWithAlpha value
        Dim PngComposeWithAlpha As Byte
        ' Indicates if read WMF with high resolution
        Dim WMFHighResolution As Byte
        ' If WMF and tiff file is used, can change the width
        Dim Width As Integer
        ' If WMF and tiff file is used, can change the height
        Dim Height As Integer
        ' For RAW Formats (CT, XRY), used to go to binary image
        Dim Offset As Integer
        ' for channel order in JP2
        Dim ChannelOrder As Short
        ' for channel type in JP2
        Dim ChannelType As Short
        ' for pcdbase in PCD loading
        Dim PcdBase As Short
        ' Dpi to be used for loading of svg and eps, if 0 will be set to 72
        Dim EpsDpi As Short
        ' Width to be used for loading of svg and eps
        Dim EpsWidth As Integer
        ' Height to be used for loading of svg and eps
        Dim EpsHeight As Integer
        ' to load icon from ico or the thumbnail from tiff
        Dim LutType As Short
        ' jpeg compress ratio
        Dim CompressRation As Short
        ' Max size of file to load in bytes for preview, if zero, will be ignored
        Dim MaxFileSize As Integer
        ' reserved for futur use
        Dim LutData As Integer
        Dim LutFilename As Integer
        ' options for camera raw format
        Dim CameraRawUseAutomaticBalance As Byte
        Dim CameraRawUseCameraBalance As Byte
        Dim Reserved4 As Short
        Dim CameraRawGamma As Integer
        Dim CameraRawBrightness As Integer
        Dim CameraRawRedScaling As Integer
        Dim CameraRawBlueScaling As Integer
        Dim CameraRawFilterDomain As Integer
        Dim CameraRawFilterRange As Integer
        'CallBacks: If set you can use them to load from memory or open 'files
        Dim Callbacks As LOAD_CALLBACK_STRUCT
        ' You can use UserParams to give custom parameters to your callbacks
        Dim UserParams As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Structure GFL_FILE_INFORMATION
        ''' <summary>
        ''' The layout must match the native file-information block byte for byte. The fixed-length
        ''' strings take their sizes from GFL_FORMAT_STRING_SIZE and GFL_DESCRIPTION_STRING_SIZE.
        ''' </summary>
        Dim structure1 As Short
        ' Origin
        Dim Origin As Short
        Dim Width As Integer
        Dim Height As Integer
        ' Index of the format
        Dim FormatIndex As Integer
        ' Name of the format used
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=GFL_FORMAT_STRING_SIZE)> Dim FormatName As String
        ' Description of the format
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=GFL_DESCRIPTION_STRING_SIZE)> Dim Description As String
        ' resolution of the image
        Dim Xdpi As Short
        Dim Ydpi As Short
        Dim BitsPerComponent As Short
        Dim ComponentsPerPixel As Short
        Dim NumberOfImages As Integer
        Dim FileSize As Integer
        Dim ColorModel As Short
        Dim Compression As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=GFL_DESCRIPTION_STRING_SIZE)> Dim CompressionDescription As String
        Dim XOffset As Integer
        Dim YOffset As Integer
        ' undefined use
        Dim ExtraInfos As Integer
    End Structure

    ' Options structure for saving
    <StructLayout(LayoutKind.Sequential)> _
    Structure GFL_SAVE_PARAMS
        ' Serves to modify options below
        Dim Flags As Integer
        ' Format to save or -1 for automatic detection
        Dim FormatIndex As Integer
        ' 1=RLE, 2=LZW, 0=default or unknown parameter
        Dim Compression As Short
        ' Compression quality 0 worst, 1 low, 2 good, 3 very good
        Dim Quality As Short
        ' Compression level
        Dim CompressionLevel As Short
        ' Save as interlaced/progressive
        Dim Interlaced As Byte
        ' the progressive encoding - if false, the baseline encoding is used
        Dim Progressive As Byte
        ' Used to indicate whether it should optimize the Huffman table (tiff G3 and G4)
        Dim OptimizeHuffmanTable As Byte
        '  For PBM/PGM/PPM only - Save bitmap in ascii mode
        Dim InAscii As Byte
        ' When you want to save a 8 bits greyscale image you can use 
        ' this member to force the use of a defined lut
        Dim LutType As Short
        ' reserved
        Dim Reserved As Short
        ' reserved
        Dim LutData As Integer
        ' reserved
        Dim LutFilename As Integer
        ' offset where the saving starts
        Dim Offset As Integer
        ' for channel order in JP2 saving
        Dim ChannelOrder As Short
        ' for channel type in JP2 saving
        Dim ChannelType As Short
        ' You can use them to save into memory or open files
        Dim Callbacks As SAVE_CALLBACK_STRUCT
        ' You can use UserParams to give custom parameters to your callbacks
        Dim UserParams As Integer
    End Structure
    ''' <summary>
    ''' These sizes are the SizeConst values for the fixed-length text fields in the information
    ''' structures, so changing them moves every field that follows.
    ''' </summary>
    Public Const GFL_FORMAT_STRING_SIZE = 8
    Public Const GFL_DESCRIPTION_STRING_SIZE = 64
    <StructLayout(LayoutKind.Sequential)> _
    Structure GFL_FORMAT_INFORMATION
        ' Index of the format
        Dim Index As Integer
        ' Name of the format
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=GFL_FORMAT_STRING_SIZE)> Dim Name As String
        ' Description
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=GFL_DESCRIPTION_STRING_SIZE)> Dim Description As String
        ' Combination GFL_READ|GFL_WRITE
        Dim Status As Integer
        ' Number of extensions for this format
        Dim NumberOfExtension As Integer
        ' Extension list: 16 slots of 8 ANSI characters each, padded with zeros
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16 * 8)> Dim Extension() As Byte
    End Structure

End Class
