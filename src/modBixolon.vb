' Exposes the label printer's native bxllib.dll entry points to managed code as Declare
' statements, along with the integer codes those entry points expect. Each group of constants
' feeds one kind of argument. Barcode types and ROTATE values go to Print1DBarcode, font codes go
' to PrintDeviceFont, speed and orientation go to SetConfigOfPrinter, media types go to SetPaper,
' and block options go to PrintBlock. The module keeps no state, so the order of connect, layout,
' print and disconnect calls is left to callers.
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports pelnodexModels

Public Module modBixolon

    Public Const M2D = 8
    ''' <summary>
    ''' Rotation codes are indices 0 to 3, not degrees, so a 90-degree turn is passed as 1.
    ''' </summary>
    Public Const ROTATE_0 = 0
    Public Const ROTATE_90 = 1
    Public Const ROTATE_180 = 2
    Public Const ROTATE_270 = 3

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''1D Bar code type''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const CODE39 = 0
    ''' <summary>
    ''' Barcode type codes run 0 through 9 in sequence, and EAN8 shares the value 8 with M2D.
    ''' </summary>
    Public Const CODE128 = 1
    Public Const I2OF5 = 2
    Public Const CODEBAR = 3
    Public Const CODE93 = 4
    Public Const UPC_A = 5
    Public Const UPC_E = 6
    Public Const EAN13 = 7
    Public Const EAN8 = 8

    Public Const UCC_EAN128 = 9


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''Font name '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const ENG_9X15 = 0
    ''' <summary>
    ''' The English device fonts are contiguous from 0 to 9, while the Korean ones start at 97, so
    ''' stepping through fonts numerically needs two ranges.
    ''' </summary>
    Public Const ENG_12X20 = 1
    Public Const ENG_16X25 = 2
    Public Const ENG_19X30 = 3
    Public Const ENG_24X38 = 4
    Public Const ENG_32X50 = 5
    Public Const ENG_48X76 = 6

    Public Const ENG_22X34 = 7
    Public Const ENG_28X44 = 8
    Public Const ENG_37X58 = 9
    Public Const KOR_16X16 = 97
    Public Const KOR_24X24 = 98
    Public Const KOR_20X20 = 99
    Public Const KOR_26X26 = 100
    Public Const KOR_20X26 = 101
    Public Const KOR_38X38 = 102

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''Printing speed'''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const SPEED_25 = 0
    ''' <summary>
    ''' Speed codes are indices, not the speeds in their names, so SPEED_50 is passed to nSpeed as
    ''' 3.
    ''' </summary>
    Public Const SPEED_30 = 1
    Public Const SPEED_40 = 2
    Public Const SPEED_50 = 3

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''ID for Get printing orientation'''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const TOP = 0
    ''' <summary>
    ''' TOP and BOTTOM are the values for SetConfigOfPrinter's nOrientation.
    ''' </summary>
    Public Const BOTTOM = 1

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Media type''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const GAP = 0
    ''' <summary>
    ''' SetPaper reads its last argument as a gap length or a black-line thickness, according to the
    ''' media type chosen here.
    ''' </summary>
    Public Const CONTINUES = 1
    Public Const BLACKMARK = 2

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''Block option value'''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const LINE_OVER_WRITING = 0
    ''' <summary>
    ''' All these options share PrintBlock's start and end coordinates and nThickness.
    ''' </summary>
    Public Const LINE_EXCLUSIVE_OR = 1
    Public Const LINE_DELETE = 2
    Public Const SLOPE = 3
    Public Const BOX = 4


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Prototype  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Declare Function ConnectPrinter Lib "bxllib.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal szPrinterName As String) As Boolean
    ''' <summary>
    ''' Functions declared As Boolean receive the native 4-byte BOOL result, and the Declare itself
    ''' raises no error when the result is False.
    ''' </summary>
    Public Declare Function DisconnectPrinter Lib "bxllib.dll" () As Boolean
    ''' <summary>
    ''' pData is marshalled as an ANSI LPStr, so characters outside the system code page cannot
    ''' reach the printer intact.
    ''' </summary>
    Public Declare Function Print1DBarcode Lib "bxllib.dll" (ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nBarcodeType As Integer, ByVal nNarrowBarWidth As Integer, ByVal nWideBarWidth As Integer, ByVal nBarcodeHeight As Integer, ByVal nRotation As Integer, ByVal bHRI As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' szText has no MarshalAs, but a Declare without Unicode or Auto marshals strings as ANSI
    ''' anyway, so it behaves like the LPStr parameters.
    ''' </summary>
    Public Declare Function PrintDeviceFont Lib "bxllib.dll" (ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nFontName As Integer, ByVal nHorizontalMulti As Integer, ByVal nVerticalMulti As Integer, ByVal nRotation As Integer, ByVal bBold As Boolean, ByVal szText As String) As Boolean
    ''' <summary>
    ''' The font name and the text both travel as UTF-16 LPWStr, so Korean text needs no code-page
    ''' conversion. Unlike PrintTrueFont, bDataCompression is required here. The upper-case DLL name
    ''' loads the same library, because Windows file names are case-insensitive.
    ''' </summary>
    Public Declare Function PrintTrueFontW Lib "BXLLIB.dll" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' When bDataCompression is omitted, it defaults to False.
    ''' </summary>
    Public Declare Function PrintTrueFont Lib "bxllib.dll" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, Optional ByVal bDataCompression As Boolean = False) As Boolean
    Public Declare Function SetConfigOfPrinter Lib "bxllib.dll" (ByVal nSpeed As Integer, ByVal nDensity As Integer, ByVal nOrientation As Integer, ByVal bAutoCut As Boolean, ByVal nCuttingPeriod As Integer, ByVal bBackFeeding As Boolean) As Boolean
    Public Declare Function Prints Lib "bxllib.dll" (ByVal nLabelSet As Integer, ByVal nCopiesOfEachLabel As Integer) As Boolean
    Public Declare Function SetPaper Lib "bxllib.dll" (ByVal nHorizontalMagin As Integer, ByVal nVerticalMargin As Integer, ByVal nPaperWidth As Integer, ByVal nPaperLength As Integer, ByVal nMediaType As Integer, ByVal nOffSet As Integer, ByVal nGapLengthORThicknessOfBlackLine As Integer) As Boolean
    Public Declare Function ClearBuffer Lib "bxllib.dll" () As Boolean
    Public Declare Function PrintBlock Lib "bxllib.dll" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, ByVal nHorizontalEndPos As Integer, ByVal nVerticalEndPos As Integer, ByVal nOption As Integer, ByVal nThickness As Integer) As Boolean
    ''' <summary>
    ''' nDataSize is passed separately from the ANSI-marshalled string, and for double-byte text the
    ''' converted byte count exceeds String.Length, so the two are not interchangeable.
    ''' </summary>
    Public Declare Function PrintDirect Lib "bxllib.dll" (ByVal pDirectData As String, ByVal nDataSize As Integer) As Boolean
    Public Declare Sub DisplayDllVersion Lib "bxllib.dll" ()
    ''' <summary>
    ''' StartLabel returns a result, while EndLabel is a Sub with nothing to check.
    ''' </summary>
    Public Declare Function StartLabel Lib "bxllib.dll" () As Boolean
    Public Declare Sub EndLabel Lib "bxllib.dll" ()

    ''' <summary>
    ''' The Alias binds the managed name PrintImageLibWithSize_x86 to the native export
    ''' PrintImageLibWithSize. The bitmap path is passed as ANSI, so paths with characters outside
    ''' the code page may not resolve.
    ''' </summary>
    Public Declare Function PrintImageLibWithSize_x86 Lib "BXLLIB.dll" Alias "PrintImageLibWithSize" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, ByVal nNewWidth As Integer, ByVal nNewHeight As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pBitmapFilename As String, ByVal nDither As Integer, ByVal bDataCompression As Boolean) As Boolean

End Module
