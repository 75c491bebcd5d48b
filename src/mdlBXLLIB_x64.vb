' Declares entry points into the native BXLLAPI_x64.dll so the rest of the program can connect to
' a printer, set paper and printing options, place text, shapes, images and barcodes, send raw
' bytes and run RFID operations. Every member is a Declare Function whose Alias gives the exported
' name, while the _x64 suffix exists only on the managed side. The module holds no fields, and
' connect and disconnect take no handle, so any connection state lives inside the native library
' between calls. Strings cross as ANSI or UTF-16 according to each MarshalAs attribute, which is
' why most text functions come in a plain and a W pair. Option Strict Off lets callers pass wider
' numeric types into Integer parameters through implicit narrowing.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' Because this is a Module, its members are shared and callable anywhere in the project without
''' the module name. The DLL is loaded on the first call, so a missing DLL or export raises an
''' exception at that call rather than at startup.
''' </summary>
Public Module mdlBXLLIB_x64

    ''' <summary>
    ''' Returns an Integer status rather than the Boolean of ConnectPrinter, so the caller gets a
    ''' code it can inspect instead of plain success or failure. The port name is converted to ANSI
    ''' bytes before the call, so characters outside the current ANSI code page may not survive.
    ''' </summary>
    Declare Function ConnectPrinterEx_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectPrinterEx" (ByVal nInterface As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Integer
    ''' <summary>
    ''' Takes the same arguments as the line above, but LPWStr hands the port name over as UTF-16,
    ''' so names with characters outside the ANSI code page reach the native side intact.
    ''' </summary>
    Declare Function ConnectPrinterExW_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectPrinterExW" (ByVal nInterface As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Integer
    ''' <summary>
    ''' The Boolean result is marshalled from a 4-byte Win32 BOOL, so any nonzero native value reads
    ''' as True.
    ''' </summary>
    Declare Function ConnectPrinter_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectPrinter" (ByVal nInterface As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Boolean
    Declare Function ConnectPrinterW_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectPrinterW" (ByVal nInterface As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Serial variant of ConnectPrinter without the interface selector. The numeric line settings
    ''' are passed through unchanged, with no range checks on the managed side.
    ''' </summary>
    Declare Function ConnectSerial_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectSerial" (<MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Boolean
    Declare Function ConnectSerialW_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectSerialW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, ByVal nBaudRate As Integer, ByVal nDataBits As Integer, ByVal nParity As Integer, ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Takes no port argument, so which USB device is opened is decided entirely by the native
    ''' library.
    ''' </summary>
    Declare Function ConnectUsb_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectUsb" () As Boolean
    Declare Function ConnectParallel_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectParallel" (<MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String) As Boolean
    Declare Function ConnectParallelW_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectParallelW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String) As Boolean
    ''' <summary>
    ''' The address is passed as an ANSI string and the port number as a 32-bit integer, and neither
    ''' is validated before the call.
    ''' </summary>
    Declare Function ConnectNet_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectNet" (<MarshalAs(UnmanagedType.LPStr)> ByVal szIpAddr As String, ByVal nPortNum As Integer) As Boolean
    Declare Function ConnectNetW_x64 Lib "BXLLAPI_x64.dll" Alias "ConnectNetW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szIpAddr As String, ByVal nPortNum As Integer) As Boolean

    ''' <summary>
    ''' Takes no argument, which fits a library that tracks one current connection internally.
    ''' </summary>
    Declare Function DisconnectPrinter_x64 Lib "BXLLAPI_x64.dll" Alias "DisconnectPrinter" () As Boolean
    ''' <summary>
    ''' Returns a plain Integer from native code, and nothing here converts or checks it.
    ''' </summary>
    Declare Function GetPrinterDPI_x64 Lib "BXLLAPI_x64.dll" Alias "GetPrinterDPI" () As Integer
    ''' <summary>
    ''' The StringBuilder is passed as a writable buffer sized by its current Capacity, so the
    ''' caller must give it enough capacity before the call. The ANSI text the native side writes is
    ''' converted back into the builder on return.
    ''' </summary>
    Declare Function GetDllVersion_x64 Lib "BXLLAPI_x64.dll" Alias "GetDllVersion" (ByVal strDllVersion As System.Text.StringBuilder) As Boolean
    ''' <summary>
    ''' Both Print1DBarcode_x64 declarations share one export, and VB picks the overload at compile
    ''' time from the argument type. A String argument selects this form and is converted to a
    ''' NUL-terminated ANSI copy.
    ''' </summary>
    Declare Function Print1DBarcode_x64 Lib "BXLLAPI_x64.dll" Alias "Print1DBarcode" (ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nBarcodeType As Integer, ByVal nNarrowBarWidth As Integer, ByVal nWideBarWidth As Integer, ByVal nBarcodeHeight As Integer, ByVal nRotation As Integer, ByVal nHRI As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' A Byte array is pinned and passed as a pointer to its first element with no conversion, and
    ''' the marshaller adds no terminator. The caller therefore controls the exact bytes sent,
    ''' including encodings the ANSI code page can't produce.
    ''' </summary>
    Declare Function Print1DBarcode_x64 Lib "BXLLAPI_x64.dll" Alias "Print1DBarcode" (ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nBarcodeType As Integer, ByVal nNarrowBarWidth As Integer, ByVal nWideBarWidth As Integer, ByVal nBarcodeHeight As Integer, ByVal nRotation As Integer, ByVal nHRI As Integer, ByVal pData As Byte()) As Boolean

    ''' <summary>
    ''' bBold, like every Boolean parameter in this module, is marshalled as a 4-byte BOOL.
    ''' </summary>
    Declare Function PrintDeviceFont_x64 Lib "BXLLAPI_x64.dll" Alias "PrintDeviceFont" (ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nFontName As Integer, ByVal nHorizontalMulti As Integer, ByVal nVerticalMulti As Integer, ByVal nRotation As Integer, ByVal bBold As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal szText As String) As Boolean
    ''' <summary>
    ''' The W form adds a leading nCodePage argument ahead of the position arguments, so its
    ''' parameter list is not simply the ANSI one. Arguments must follow this declaration's order
    ''' exactly.
    ''' </summary>
    Declare Function PrintDeviceFontW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintDeviceFontW" (ByVal nCodePage As Integer, ByVal nHorizontalPos As Integer, ByVal nVerticalPos As Integer, ByVal nFontName As Integer, ByVal nHorizontalMulti As Integer, ByVal nVerticalMulti As Integer, ByVal nRotation As Integer, ByVal bBold As Boolean, <MarshalAs(UnmanagedType.LPWStr)> ByVal szText As String) As Boolean

    ''' <summary>
    ''' Six settings travel in one call. The two Boolean flags are 4-byte BOOLs, and the integers
    ''' are passed as given.
    ''' </summary>
    Declare Function SetConfigOfPrinter_x64 Lib "BXLLAPI_x64.dll" Alias "SetConfigOfPrinter" (ByVal nSpeed As Integer, ByVal nDensity As Integer, ByVal nOrientation As Integer, ByVal bAutoCut As Boolean, ByVal nCuttingPeriod As Integer, ByVal bBackFeeding As Boolean) As Boolean
    ''' <summary>
    ''' Takes only two counts, so the content printed can't come from these arguments and depends on
    ''' state built up in the native library by earlier calls.
    ''' </summary>
    Declare Function Prints_x64 Lib "BXLLAPI_x64.dll" Alias "Prints" (ByVal nLabelSet As Integer, ByVal nCopiesOfEachLabel As Integer) As Boolean
    Declare Function SetCharacterset_x64 Lib "BXLLAPI_x64.dll" Alias "SetCharacterset" (ByVal nInternationalCharacterSet As Integer, ByVal nCodepage As Integer) As Boolean
    Declare Function SetPaper_x64 Lib "BXLLAPI_x64.dll" Alias "SetPaper" (ByVal nHorizontalMagin As Integer, ByVal nVerticalMargin As Integer, ByVal nPaperWidth As Integer, ByVal nPaperLength As Integer, ByVal nMediaType As Integer, ByVal nOffSet As Integer, ByVal nGapLengthORThicknessOfBlackLine As Integer) As Boolean
    ''' <summary>
    ''' Takes no arguments, so it acts only on state held inside the native library.
    ''' </summary>
    Declare Function ClearBuffer_x64 Lib "BXLLAPI_x64.dll" Alias "ClearBuffer" () As Boolean

    Declare Function PrintBlock_x64 Lib "BXLLAPI_x64.dll" Alias "PrintBlock" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, ByVal nHorizontalEndPos As Integer, ByVal nVerticalEndPos As Integer, ByVal nOption As Integer, ByVal nThickness As Integer) As Boolean
    Declare Function PrintCircle_x64 Lib "BXLLAPI_x64.dll" Alias "PrintCircle" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, ByVal nDiameter As Integer, ByVal nMulti As Integer) As Boolean
    ''' <summary>
    ''' The string is passed as ANSI bytes unchanged. bAddCrLf is a separate BOOL flag handed to the
    ''' native side, not something the managed side appends.
    ''' </summary>
    Declare Function PrintDirect_x64 Lib "BXLLAPI_x64.dll" Alias "PrintDirect" (<MarshalAs(UnmanagedType.LPStr)> ByVal pDirectData As String, ByVal bAddCrLf As Boolean) As Boolean
    ''' <summary>
    ''' Both the font name and the text are ANSI here. The W twin below switches both to UTF-16, so
    ''' text outside the ANSI code page needs the W form.
    ''' </summary>
    Declare Function PrintTrueFont_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFont" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, ByVal bDataCompression As Boolean) As Boolean
    Declare Function PrintTrueFontW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFontW" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, ByVal bDataCompression As Boolean) As Boolean
    Declare Function PrintTrueFontLib_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFontLib" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, ByVal bDataCompression As Boolean) As Boolean
    Declare Function PrintTrueFontLibW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFontLibW" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' nReserved and nAlignment sit between strText and bDataCompression, unlike in
    ''' PrintTrueFontLib. Positional argument lists from that function therefore can't be reused
    ''' here unchanged.
    ''' </summary>
    Declare Function PrintTrueFontLibWithAlign_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFontLibWithAlign" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, ByVal nReserved As Integer, ByVal nAlignment As Integer, ByVal bDataCompression As Boolean) As Boolean
    Declare Function PrintTrueFontLibWithAlignW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTrueFontLibWithAlignW" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, ByVal nFontSize As Integer, ByVal nRotaion As Integer, ByVal bItalic As Boolean, ByVal bBold As Boolean, ByVal bUnderline As Boolean, <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, ByVal nReserved As Integer, ByVal nAlignment As Integer, ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' FontSelection, RightSideCharSpacing and TextAlignment are strings rather than integers, and
    ''' each is passed as ANSI.
    ''' </summary>
    Declare Function PrintVectorFont_x64 Lib "BXLLAPI_x64.dll" Alias "PrintVectorFont" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal FontSelection As String, ByVal FontWidth As Integer, ByVal FontHeight As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal RightSideCharSpacing As String, ByVal bBold As Boolean, ByVal ReversePrinting As Boolean, ByVal TextStyle As Boolean, ByVal Rotation As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal TextAlignment As String, ByVal TextDirection As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' In the W form only pData becomes UTF-16. FontSelection, RightSideCharSpacing and
    ''' TextAlignment stay ANSI, so the W suffix applies to the printed data alone.
    ''' </summary>
    Declare Function PrintVectorFontW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintVectorFontW" (ByVal nXPos As Integer, ByVal nYPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal FontSelection As String, ByVal FontWidth As Integer, ByVal FontHeight As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal RightSideCharSpacing As String, ByVal bBold As Boolean, ByVal ReversePrinting As Boolean, ByVal TextStyle As Boolean, ByVal Rotation As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal TextAlignment As String, ByVal TextDirection As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal pData As String) As Boolean

    ''' <summary>
    ''' bHRI is a Boolean here, whereas Print1DBarcode takes nHRI as an Integer, so each must be
    ''' passed with its own type.
    ''' </summary>
    Declare Function PrintPDF417_x64 Lib "BXLLAPI_x64.dll" Alias "PrintPDF417" (ByVal nXPos As Integer, ByVal nYPos As Integer, ByVal nMaxRow As Integer, ByVal nMaxCol As Integer, ByVal nECLevel As Integer, ByVal nDataType As Integer, ByVal bHRI As Boolean, ByVal nOriginPoint As Integer, ByVal nModuleWidth As Integer, ByVal nBarHeight As Integer, ByVal nRotation As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean

    Declare Function PrintMaxiCode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintMaxiCode" (ByVal nXPos As Integer, ByVal nYPos As Integer, ByVal nMode As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean

    Declare Function PrintDataMatrix_x64 Lib "BXLLAPI_x64.dll" Alias "PrintDataMatrix" (ByVal nXPos As Integer, ByVal nYPos As Integer, ByVal nSize As Integer, ByVal bReverse As Boolean, ByVal nRotation As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean

    ''' <summary>
    ''' This is the same String/Byte() overload pair as Print1DBarcode_x64. A String is converted to
    ''' ANSI, while the Byte() form on the next line passes the caller's bytes as they are.
    ''' </summary>
    Declare Function PrintQRCode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintQRCode" (ByVal nXPos As Integer, ByVal nYPos As Integer, ByVal nModel As Integer, ByVal nECCLevel As Integer, ByVal nSize As Integer, ByVal nRotation As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    Declare Function PrintQRCode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintQRCode" (ByVal nXPos As Integer, ByVal nYPos As Integer, ByVal nModel As Integer, ByVal nECCLevel As Integer, ByVal nSize As Integer, ByVal nRotation As Integer, ByVal pData As Byte()) As Boolean

    Declare Function PrintAztec_x64 Lib "BXLLAPI_x64.dll" Alias "PrintAztec" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nBarcodeSize As Long, ByVal nExtendedChannel As Long, ByVal nEccSymbol As Long, ByVal nMenuSymbol As Long, ByVal nNumberOfSymbols As Long, ByVal nOptionalID As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean

    Declare Function PrintCode49_x64 Lib "BXLLAPI_x64.dll" Alias "PrintCode49" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nNarrowBarWidth As Long, ByVal nWideBarWidth As Long, ByVal nBarHeight As Long,
                                                     ByVal nHRI As Long, ByVal nStarting As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean

    Declare Function PrintCODABLOCK_x64 Lib "BXLLAPI_x64.dll" Alias "PrintCODABLOCK" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nNarrowBarWidth As Long, ByVal nWideBarWidth As Long, ByVal nBarHeight As Long, ByVal nSecurity As Long, ByVal nDataColumns As Long, ByRef pMode As String,
                                                            ByVal nRowsEncode As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean

    Declare Function PrintMicroPDF_x64 Lib "BXLLAPI_x64.dll" Alias "PrintMicroPDF" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nModuleWidth As Long, ByVal nBarHeight As Long, ByVal nMode As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean

    Declare Function PrintIMB_x64 Lib "BXLLAPI_x64.dll" Alias "PrintIMB" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nRotation As Long, ByVal nHRI As Long, ByRef pData As String) As Boolean

    Declare Function PrintMSIBarcode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintMSIBarcode" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long,
                                                         ByVal nNarrowBarWidth As Long, ByVal nWideBarWidth As Long,
                                                         ByVal nBarHeight As Long, ByVal nCheckdigit As Long, ByVal nCheckdigitHRI As Long,
                                                         ByVal nRotation As Long, ByVal nHRI As Long, ByRef pData As String) As Boolean

    Declare Function PrintPlesseyBarcode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintPlesseyBarcode" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nNarrowBarWidth As Long, ByVal nWideBarWidth As Long, ByVal nBarHeight As Long, ByVal nCheckdigitHRI As Long, ByVal nRotation As Long, ByVal nHRI As Long, ByRef pData As String) As Boolean

    Declare Function PrintTLC39Barcode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintTLC39Barcode" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nNarrowBarWidth As Long, ByVal nWideBarWidth As Long, ByVal nBarHeight As Long, ByVal nPDF417Height As Long, ByVal nPDF417narrowbarWidth As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean

    Declare Function PrintRSSBarcode_x64 Lib "BXLLAPI_x64.dll" Alias "PrintRSSBarcode" (ByVal nHorizontalPos As Long, ByVal nVerticalPos As Long, ByVal nRssType As Long, ByVal nMagnification As Long, ByVal nSeparatorHeight As Long, ByVal nBarcodeHeight As Long, ByVal nSegmentWidth As Long, ByVal nRotation As Long, ByRef pData As String) As Boolean
    ''' <summary>
    ''' bDataCompression is a Boolean in this ANSI form but an Integer in the W form below. The
    ''' image is named by a file path string, so it is read by the native library, not by managed
    ''' code.
    ''' </summary>
    Declare Function PrintImageLib_x64 Lib "BXLLAPI_x64.dll" Alias "PrintImageLib" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pBitmapFilename As String, ByVal nDither As Integer, ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Here bDataCompression is a 32-bit Integer passed as is, so the caller supplies the numeric
    ''' value directly instead of True or False.
    ''' </summary>
    Declare Function PrintImageLibW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintImageLibW" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal pBitmapFilename As String, ByVal nDither As Integer, ByVal bDataCompression As Integer) As Boolean
    ''' <summary>
    ''' Unlike PrintImageLib, this form takes no compression flag.
    ''' </summary>
    Declare Function PrintImageLZMA_x64 Lib "BXLLAPI_x64.dll" Alias "PrintImageLZMA" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal pBitmapFilename As String, ByVal nDither As Integer) As Boolean
    Declare Function PrintImageLZMAW_x64 Lib "BXLLAPI_x64.dll" Alias "PrintImageLZMAW" (ByVal nHorizontalStartPos As Integer, ByVal nVerticalStartPos As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal pBitmapFilename As String, ByVal nDither As Integer) As Boolean

    Declare Function SetShowMsgBox_x64 Lib "BXLLAPI_x64.dll" Alias "SetShowMsgBox" (ByVal bShow As Boolean) As Boolean

    ''' <summary>
    ''' RFIDType is a byte array passed as a pointer to its first element. RadioPower is ByRef, so
    ''' the native side receives the address of the caller's Integer, and any value it writes there
    ''' is visible after the call.
    ''' </summary>
    Declare Function RFIDSetup_x64 Lib "BXLLAPI_x64.dll" Alias "RFIDSetup" (ByVal RFIDType As Byte(), ByVal NumberOfRetries As Integer, ByVal NumberOfLabel As Integer, ByRef RadioPower As Integer) As Boolean
    ''' <summary>
    ''' Data is ByRef and marshalled as an ANSI BSTR, so a length-prefixed string is built from the
    ''' caller's text. WriteByte is passed on its own and isn't derived from Data's length here.
    ''' </summary>
    Declare Function RFIDWrite_x64 Lib "BXLLAPI_x64.dll" Alias "RFIDWrite" (ByVal DataType As Integer, ByVal StartingBlockNumber As Integer, ByVal WriteByte As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Data As String) As Boolean
    ''' <summary>
    ''' Like RFIDCalibration below, this returns an Integer rather than a Boolean, so the result is
    ''' a numeric code and not a 4-byte BOOL.
    ''' </summary>
    Declare Function RFIDLock_x64 Lib "BXLLAPI_x64.dll" Alias "RFIDLock" () As Integer
    Declare Function RFIDCalibration_x64 Lib "BXLLAPI_x64.dll" Alias "RFIDCalibration" () As Integer

    ''' <summary>
    ''' Returns a raw Integer. This module defines no constants for its values, so callers interpret
    ''' it themselves.
    ''' </summary>
    Declare Function checkStatus_x64 Lib "BXLLAPI_x64.dll" Alias "checkStatus" () As Integer
    ''' <summary>
    ''' dwNumberOfBytesToWrite is passed separately from pBuffer, so it must not exceed the array's
    ''' length. dwWritten is ByRef and receives the count the native side reports, which callers can
    ''' compare against the requested count.
    ''' </summary>
    Declare Function WriteBuff_x64 Lib "BXLLAPI_x64.dll" Alias "WriteBuff" (ByVal pBuffer As Byte(), ByVal dwNumberOfBytesToWrite As Integer, ByRef dwWritten As Integer) As Boolean
    ''' <summary>
    ''' A Byte array is blittable and pinned for the call, so bytes the native side writes into
    ''' pBuffer appear in the caller's array. dwNumberOfBytesToRead must be no larger than
    ''' pBuffer.Length, and dwReaded receives the count actually filled. For example, a 256-byte
    ''' buffer with 256 requested and dwReaded = 10 means only the first 10 bytes are new.
    ''' </summary>
    Declare Function ReadBuff_x64 Lib "BXLLAPI_x64.dll" Alias "ReadBuff" (ByVal pBuffer As Byte(), ByVal dwNumberOfBytesToRead As Integer, ByRef dwReaded As Integer) As Boolean


End Module
