' Binds the exported functions of the native BXLLAPI.dll so the rest of the program can open a
' printer link, configure it, queue text, shapes, images and symbols, and exchange raw bytes, each
' through a plain shared function of this module. Most exports come as a narrow and a wide pair:
' narrow declarations marshal String arguments as LPStr, converted through the system ANSI code
' page, while the W forms pass UTF-16 text unchanged. No declaration passes or returns a
' connection handle, so the drawing, printing and disconnect calls depend on state the library
' keeps between calls after a connect call. The DLL is loaded at the first call rather than when
' the module is first touched, so a missing file or export only shows up then, as
' DllNotFoundException or EntryPointNotFoundException.
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Every member of a Module is Shared and callable without qualification. A Declare with no Ansi,
''' Unicode or Auto keyword uses the Ansi character set, so each wide string argument needs its own
''' LPWStr attribute and does not pick it up from the W in the alias.
''' </summary>
Public Module SeltetecPrinterNative

    ''' <summary>
    ''' Takes the same six arguments as ConnectPrinter_x86 but returns Integer rather than Boolean,
    ''' so the caller receives the raw native result instead of a pass or fail flag; what particular
    ''' values mean is not defined here. szPortName is converted to the ANSI code page, so a port
    ''' name with characters outside that page arrives altered.
    ''' </summary>
    Public Declare Function ConnectPrinterEx_x86 Lib "BXLLAPI.dll" Alias "ConnectPrinterEx" (ByVal nInterface As Integer, _
                                                                <MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, _
                                                                ByVal nBaudRate As Integer, _
                                                                ByVal nDataBits As Integer, _
                                                                ByVal nParity As Integer, _
                                                                ByVal nStopBits As Integer) As Integer
    ''' <summary>
    ''' Wide twin of ConnectPrinterEx_x86. The port name crosses as UTF-16 with no code-page
    ''' conversion, so use this form when the name may hold characters the ANSI page cannot
    ''' represent.
    ''' </summary>
    Public Declare Function ConnectPrinterExW_x86 Lib "BXLLAPI.dll" Alias "ConnectPrinterExW" (ByVal nInterface As Integer, _
                                                                <MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, _
                                                                ByVal nBaudRate As Integer, _
                                                                ByVal nDataBits As Integer, _
                                                                ByVal nParity As Integer, _
                                                                ByVal nStopBits As Integer) As Integer
    ''' <summary>
    ''' A Boolean return is marshalled from a 4-byte Win32 BOOL, so any nonzero native result reads
    ''' as True. The interface selector and the serial settings pass through untouched, and their
    ''' valid ranges are whatever the native side accepts.
    ''' </summary>
    Public Declare Function ConnectPrinter_x86 Lib "BXLLAPI.dll" Alias "ConnectPrinter" (ByVal nInterface As Integer, _
                                                            <MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, _
                                                            ByVal nBaudRate As Integer, _
                                                            ByVal nDataBits As Integer, _
                                                            ByVal nParity As Integer, _
                                                            ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Same arguments as ConnectPrinter_x86, with the port name sent as UTF-16 instead of narrowed
    ''' text.
    ''' </summary>
    Public Declare Function ConnectPrinterW_x86 Lib "BXLLAPI.dll" Alias "ConnectPrinterW" (ByVal nInterface As Integer, _
                                                    <MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, _
                                                    ByVal nBaudRate As Integer, _
                                                    ByVal nDataBits As Integer, _
                                                    ByVal nParity As Integer, _
                                                    ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Has the serial parameters of ConnectPrinter_x86 without the leading nInterface argument, so
    ''' a call copied from ConnectPrinter_x86 must drop the first argument, or every later value
    ''' lands one place off.
    ''' </summary>
    Public Declare Function ConnectSerial_x86 Lib "BXLLAPI.dll" Alias "ConnectSerial" (<MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String, _
                                                                ByVal nBaudRate As Integer, _
                                                                ByVal nDataBits As Integer, _
                                                                ByVal nParity As Integer, _
                                                                ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Wide form of ConnectSerial_x86, with the port name sent as UTF-16.
    ''' </summary>
    Public Declare Function ConnectSerialW_x86 Lib "BXLLAPI.dll" Alias "ConnectSerialW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String, _
                                ByVal nBaudRate As Integer, _
                                ByVal nDataBits As Integer, _
                                ByVal nParity As Integer, _
                                ByVal nStopBits As Integer) As Boolean
    ''' <summary>
    ''' Takes no arguments at all, so which device is opened is decided entirely inside the library.
    ''' </summary>
    Public Declare Function ConnectUsb_x86 Lib "BXLLAPI.dll" Alias "ConnectUsb" () As Boolean
    ''' <summary>
    ''' The port name is narrowed to ANSI before the call. ConnectParallelW_x86 sends the same name
    ''' as UTF-16.
    ''' </summary>
    Public Declare Function ConnectParallel_x86 Lib "BXLLAPI.dll" Alias "ConnectParallel" (<MarshalAs(UnmanagedType.LPStr)> ByVal szPortName As String) As Boolean
    Public Declare Function ConnectParallelW_x86 Lib "BXLLAPI.dll" Alias "ConnectParallelW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szPortName As String) As Boolean
    ''' <summary>
    ''' The address is sent as text exactly as given and is not parsed or checked on the managed
    ''' side, so a malformed address only fails inside the native call, which reports it through the
    ''' Boolean result.
    ''' </summary>
    Public Declare Function ConnectNet_x86 Lib "BXLLAPI.dll" Alias "ConnectNet" (<MarshalAs(UnmanagedType.LPStr)> ByVal szIpAddr As String, _
                                    ByVal nPortNum As Integer) As Boolean
    Public Declare Function ConnectNetW_x86 Lib "BXLLAPI.dll" Alias "ConnectNetW" (<MarshalAs(UnmanagedType.LPWStr)> ByVal szIpAddr As String, _
                                ByVal nPortNum As Integer) As Boolean
    ''' <summary>
    ''' Takes no handle, so it ends whatever connection the library recorded from the last
    ''' successful connect call.
    ''' </summary>
    Public Declare Function DisconnectPrinter_x86 Lib "BXLLAPI.dll" Alias "DisconnectPrinter" () As Boolean
    ''' <summary>
    ''' Returns a bare Integer with no success flag or out parameter, so any error condition has to
    ''' be read from that value itself.
    ''' </summary>
    Public Declare Function GetPrinterDPI_x86 Lib "BXLLAPI.dll" Alias "GetPrinterDPI" () As Integer
    ''' <summary>
    ''' The native side writes text into the StringBuilder's buffer, whose size is the builder's
    ''' Capacity. Because no length is passed, size the builder before the call, for example New
    ''' StringBuilder(64), then read it with ToString afterwards.
    ''' </summary>
    Public Declare Function GetDllVersion_x86 Lib "BXLLAPI.dll" Alias "GetDllVersion" (ByVal strDllVersion As StringBuilder) As Boolean
    ''' <summary>
    ''' Two overloads share this export, and the compiler picks one by the type of the last
    ''' argument. This String form narrows pData to ANSI and adds the terminating zero during
    ''' marshalling.
    ''' </summary>
    Public Declare Function Print1DBarcode_x86 Lib "BXLLAPI.dll" Alias "Print1DBarcode" (ByVal nHorizontalPos As Integer, _
                                                        ByVal nVerticalPos As Integer, _
                                                        ByVal nBarcodeType As Integer, _
                                                        ByVal nNarrowBarWidth As Integer, _
                                                        ByVal nWideBarWidth As Integer, _
                                                        ByVal nBarcodeHeight As Integer, _
                                                        ByVal nRotation As Integer, _
                                                        ByVal nHRI As Integer, _
                                                        <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Byte-array overload of the same export. The array goes across as a pointer to its first byte
    ''' with no length, so the bytes arrive exactly as given and the caller chooses the encoding.
    ''' The end of the data therefore has to be marked inside the bytes, the way the String
    ''' overload's marshalled text ends in a zero byte.
    ''' </summary>
    Public Declare Function Print1DBarcode_x86 Lib "BXLLAPI.dll" Alias "Print1DBarcode" (ByVal nHorizontalPos As Integer, _
                                                        ByVal nVerticalPos As Integer, _
                                                        ByVal nBarcodeType As Integer, _
                                                        ByVal nNarrowBarWidth As Integer, _
                                                        ByVal nWideBarWidth As Integer, _
                                                        ByVal nBarcodeHeight As Integer, _
                                                        ByVal nRotation As Integer, _
                                                        ByVal nHRI As Integer, _
                                                        ByVal pData As Byte()) As Boolean
    ''' <summary>
    ''' bBold crosses as a 4-byte BOOL. The text is narrowed to the ANSI code page before the call;
    ''' use PrintDeviceFontW_x86 for text that page cannot hold.
    ''' </summary>
    Public Declare Function PrintDeviceFont_x86 Lib "BXLLAPI.dll" Alias "PrintDeviceFont" (ByVal nHorizontalPos As Integer, _
                                                    ByVal nVerticalPos As Integer, _
                                                    ByVal nFontName As Integer, _
                                                    ByVal nHorizontalMulti As Integer, _
                                                    ByVal nVerticalMulti As Integer, _
                                                    ByVal nRotation As Integer, _
                                                    ByVal bBold As Boolean, _
                                                    <MarshalAs(UnmanagedType.LPStr)> ByVal szText As String) As Boolean
    ''' <summary>
    ''' Unlike the other wide forms, this one adds a leading nCodePage argument, so every positional
    ''' argument sits one place to the right of its PrintDeviceFont_x86 counterpart: nHorizontalPos
    ''' is second here, not first. The code page value passes through unchanged alongside the UTF-16
    ''' text.
    ''' </summary>
    Public Declare Function PrintDeviceFontW_x86 Lib "BXLLAPI.dll" Alias "PrintDeviceFontW" (ByVal nCodePage As Integer, _
                                                    ByVal nHorizontalPos As Integer, _
                                                    ByVal nVerticalPos As Integer, _
                                                    ByVal nFontName As Integer, _
                                                    ByVal nHorizontalMulti As Integer, _
                                                    ByVal nVerticalMulti As Integer, _
                                                    ByVal nRotation As Integer, _
                                                    ByVal bBold As Boolean, _
                                                    <MarshalAs(UnmanagedType.LPWStr)> ByVal szText As String) As Boolean
    ''' <summary>
    ''' Carries only numbers and flags, so it has no narrow or wide pair. Both Boolean flags cross
    ''' as 4-byte BOOL values, and the numeric settings are not range-checked on the managed side.
    ''' </summary>
    Public Declare Function SetConfigOfPrinter_x86 Lib "BXLLAPI.dll" Alias "SetConfigOfPrinter" (ByVal nSpeed As Integer, _
                                        ByVal nDensity As Integer, _
                                        ByVal nOrientation As Integer, _
                                        ByVal bAutoCut As Boolean, _
                                        ByVal nCuttingPeriod As Integer, _
                                        ByVal bBackFeeding As Boolean) As Boolean
    ''' <summary>
    ''' Passes no label content of its own, so what it outputs depends on state built up in the
    ''' library by the earlier calls. Both counts are sent unchanged.
    ''' </summary>
    Public Declare Function Prints_x86 Lib "BXLLAPI.dll" Alias "Prints" (ByVal nLabelSet As Integer, _
                        ByVal nCopiesOfEachLabel As Integer) As Boolean
    ''' <summary>
    ''' The narrow text calls convert strings through the Windows ANSI code page on the managed side
    ''' before the native call runs, so the values set here cannot change how those strings are
    ''' marshalled.
    ''' </summary>
    Public Declare Function SetCharacterset_x86 Lib "BXLLAPI.dll" Alias "SetCharacterset" (ByVal nInternationalCharacterSet As Integer, _
                                        ByVal nCodepage As Integer) As Boolean
    ''' <summary>
    ''' All seven values are Integers in a fixed order, so swapping two of them, such as width and
    ''' length, compiles without complaint and is only noticed in the output.
    ''' </summary>
    Public Declare Function SetPaper_x86 Lib "BXLLAPI.dll" Alias "SetPaper" (ByVal nHorizontalMagin As Integer, _
                                    ByVal nVerticalMargin As Integer, _
                                    ByVal nPaperWidth As Integer, _
                                    ByVal nPaperLength As Integer, _
                                    ByVal nMediaType As Integer, _
                                    ByVal nOffSet As Integer, _
                                    ByVal nGapLengthORThicknessOfBlackLine As Integer) As Boolean
    Public Declare Function ClearBuffer_x86 Lib "BXLLAPI.dll" Alias "ClearBuffer" () As Boolean
    ''' <summary>
    ''' Six Integers in a fixed order. Nothing on the managed side checks how the start and end
    ''' values relate to each other.
    ''' </summary>
    Public Declare Function PrintBlock_x86 Lib "BXLLAPI.dll" Alias "PrintBlock" (ByVal nHorizontalStartPos As Integer, _
                                        ByVal nVerticalStartPos As Integer, _
                                        ByVal nHorizontalEndPos As Integer, _
                                        ByVal nVerticalEndPos As Integer, _
                                        ByVal nOption As Integer, _
                                        ByVal nThickness As Integer) As Boolean
    Public Declare Function PrintCircle_x86 Lib "BXLLAPI.dll" Alias "PrintCircle" (ByVal nHorizontalStartPos As Integer, _
                                        ByVal nVerticalStartPos As Integer, _
                                        ByVal nDiameter As Integer, _
                                        ByVal nMulti As Integer) As Boolean
    ''' <summary>
    ''' The text is converted to the ANSI code page first, so characters that page does not map do
    ''' not reach the printer as written. WriteBuff_x86 sends a byte array untouched when exact
    ''' bytes matter. bAddCrLf crosses as a 4-byte BOOL.
    ''' </summary>
    Public Declare Function PrintDirect_x86 Lib "BXLLAPI.dll" Alias "PrintDirect" (<MarshalAs(UnmanagedType.LPStr)> ByVal pDirectData As String, _
                                        ByVal bAddCrLf As Boolean) As Boolean
    ''' <summary>
    ''' Both the font name and the text are narrowed to ANSI, so a face name with characters outside
    ''' that page arrives altered and needs the W form as well. The three style flags and
    ''' bDataCompression each cross as 4-byte BOOLs.
    ''' </summary>
    Public Declare Function PrintTrueFont_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFont" (ByVal nXPos As Integer, _
                                ByVal nYPos As Integer, _
                                <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, _
                                ByVal nFontSize As Integer, _
                                ByVal nRotaion As Integer, _
                                ByVal bItalic As Boolean, _
                                ByVal bBold As Boolean, _
                                ByVal bUnderline As Boolean, _
                                <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, _
                                ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Argument for argument the same as PrintTrueFont_x86, except that both strings cross as
    ''' UTF-16.
    ''' </summary>
    Public Declare Function PrintTrueFontW_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFontW" (ByVal nXPos As Integer, _
                            ByVal nYPos As Integer, _
                            <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, _
                            ByVal nFontSize As Integer, _
                            ByVal nRotaion As Integer, _
                            ByVal bItalic As Boolean, _
                            ByVal bBold As Boolean, _
                            ByVal bUnderline As Boolean, _
                            <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, _
                            ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Same argument list as PrintTrueFont_x86 but bound to a separate export, PrintTrueFontLib.
    ''' </summary>
    Public Declare Function PrintTrueFontLib_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFontLib" (ByVal nXPos As Integer, _
                    ByVal nYPos As Integer, _
                    <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, _
                    ByVal nFontSize As Integer, _
                    ByVal nRotaion As Integer, _
                    ByVal bItalic As Boolean, _
                    ByVal bBold As Boolean, _
                    ByVal bUnderline As Boolean, _
                    <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, _
                    ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Wide form of PrintTrueFontLib_x86, with both the font name and the text sent as UTF-16.
    ''' </summary>
    Public Declare Function PrintTrueFontLibW_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFontLibW" (ByVal nXPos As Integer, _
                    ByVal nYPos As Integer, _
                    <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, _
                    ByVal nFontSize As Integer, _
                    ByVal nRotaion As Integer, _
                    ByVal bItalic As Boolean, _
                    ByVal bBold As Boolean, _
                    ByVal bUnderline As Boolean, _
                    <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, _
                    ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Inserts nReserved and nAlignment between strText and bDataCompression, so the list is twelve
    ''' arguments long instead of ten. A call adapted from PrintTrueFontLib_x86 must add both
    ''' Integers before the final flag.
    ''' </summary>
    Public Declare Function PrintTrueFontLibWithAlign_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFontLibWithAlign" (ByVal nXPos As Integer, _
                ByVal nYPos As Integer, _
                <MarshalAs(UnmanagedType.LPStr)> ByVal strFontName As String, _
                ByVal nFontSize As Integer, _
                ByVal nRotaion As Integer, _
                ByVal bItalic As Boolean, _
                ByVal bBold As Boolean, _
                ByVal bUnderline As Boolean, _
                <MarshalAs(UnmanagedType.LPStr)> ByVal strText As String, _
                ByVal nReserved As Integer, _
                ByVal nAlignment As Integer, _
                ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Wide form of PrintTrueFontLibWithAlign_x86, with the same twelve-argument order and both
    ''' strings in UTF-16.
    ''' </summary>
    Public Declare Function PrintTrueFontLibWithAlignW_x86 Lib "BXLLAPI.dll" Alias "PrintTrueFontLibWithAlignW" (ByVal nXPos As Integer, _
            ByVal nYPos As Integer, _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal strFontName As String, _
            ByVal nFontSize As Integer, _
            ByVal nRotaion As Integer, _
            ByVal bItalic As Boolean, _
            ByVal bBold As Boolean, _
            ByVal bUnderline As Boolean, _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal strText As String, _
            ByVal nReserved As Integer, _
            ByVal nAlignment As Integer, _
            ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' Three settings travel as strings rather than numbers: FontSelection, RightSideCharSpacing
    ''' and TextAlignment. They and pData are all narrowed to ANSI, and the three Boolean flags
    ''' cross as 4-byte BOOLs.
    ''' </summary>
    Public Declare Function PrintVectorFont_x86 Lib "BXLLAPI.dll" Alias "PrintVectorFont" (ByVal nXPos As Integer, _
            ByVal nYPos As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal FontSelection As String, _
            ByVal FontWidth As Integer, _
            ByVal FontHeight As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal RightSideCharSpacing As String, _
            ByVal bBold As Boolean, _
            ByVal ReversePrinting As Boolean, _
            ByVal TextStyle As Boolean, _
            ByVal Rotation As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal TextAlignment As String, _
            ByVal TextDirection As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Only pData is wide here. FontSelection, RightSideCharSpacing and TextAlignment stay LPStr,
    ''' so this form changes the encoding of the printed text alone and passes the setting strings
    ''' exactly as PrintVectorFont_x86 does.
    ''' </summary>
    Public Declare Function PrintVectorFontW_x86 Lib "BXLLAPI.dll" Alias "PrintVectorFontW" (ByVal nXPos As Integer, _
            ByVal nYPos As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal FontSelection As String, _
            ByVal FontWidth As Integer, _
            ByVal FontHeight As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal RightSideCharSpacing As String, _
            ByVal bBold As Boolean, _
            ByVal ReversePrinting As Boolean, _
            ByVal TextStyle As Boolean, _
            ByVal Rotation As Integer, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal TextAlignment As String, _
            ByVal TextDirection As Integer, _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' String overload of the PrintQRCode export. pData is narrowed to ANSI with a terminating zero
    ''' added, so text outside that code page cannot reach the symbol through this form.
    ''' </summary>
    Public Declare Function PrintQRCode_x86 Lib "BXLLAPI.dll" Alias "PrintQRCode" (ByVal nXPos As Integer, _
                        ByVal nYPos As Integer, _
                        ByVal nModel As Integer, _
                        ByVal nECCLevel As Integer, _
                        ByVal nSize As Integer, _
                        ByVal nRotation As Integer, _
                        <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Byte-array overload of the same export. The bytes pass with no conversion, which lets
    ''' content such as UTF-8 text reach the native side byte for byte. As with the
    ''' Print1DBarcode_x86 byte overload, no length is sent, so the data must carry its own end
    ''' marker.
    ''' </summary>
    Public Declare Function PrintQRCode_x86 Lib "BXLLAPI.dll" Alias "PrintQRCode" (ByVal nXPos As Integer, _
                        ByVal nYPos As Integer, _
                        ByVal nModel As Integer, _
                        ByVal nECCLevel As Integer, _
                        ByVal nSize As Integer, _
                        ByVal nRotation As Integer, _
                        ByVal pData As Byte()) As Boolean
    ''' <summary>
    ''' Here bHRI is a Boolean sent as a 4-byte BOOL, while Print1DBarcode_x86 takes nHRI as an
    ''' Integer, so the two calls cannot share one variable for that setting without a conversion.
    ''' </summary>
    Public Declare Function PrintPDF417_x86 Lib "BXLLAPI.dll" Alias "PrintPDF417" (ByVal nXPos As Integer, _
                        ByVal nYPos As Integer, _
                        ByVal nMaxRow As Integer, _
                        ByVal nMaxCol As Integer, _
                        ByVal nECLevel As Integer, _
                        ByVal nDataType As Integer, _
                        ByVal bHRI As Boolean, _
                        ByVal nOriginPoint As Integer, _
                        ByVal nModuleWidth As Integer, _
                        ByVal nBarHeight As Integer, _
                        ByVal nRotation As Integer, _
                        <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Takes only a position, a mode and the data, with no rotation or size argument, unlike the
    ''' other symbol calls in this module.
    ''' </summary>
    Public Declare Function PrintMaxiCode_x86 Lib "BXLLAPI.dll" Alias "PrintMaxiCode" (ByVal nXPos As Integer, _
                        ByVal nYPos As Integer, _
                        ByVal nMode As Integer, _
                        <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Ten arguments, nine of them Integers before the data string, so their order at the call site
    ''' must follow this list exactly.
    ''' </summary>
    Public Declare Function PrintAztec_x86 Lib "BXLLAPI.dll" Alias "PrintAztec" (ByVal nHorizontalPos As Integer, _
                            ByVal nVerticalPos As Integer, _
                            ByVal nBarcodeSize As Integer, _
                            ByVal nExtendedChannel As Integer, _
                            ByVal nEccSymbol As Integer, _
                            ByVal nMenuSymbol As Integer, _
                            ByVal nNumberOfSymbols As Integer, _
                            ByVal nOptionalID As Integer, _
                            ByVal nRotation As Integer, _
                            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' The nine arguments end in pData, which is narrowed to ANSI like the other single-string
    ''' symbol calls.
    ''' </summary>
    Public Declare Function PrintCode49_x86 Lib "BXLLAPI.dll" Alias "PrintCode49" (ByVal nHorizontalPos As Integer, _
                            ByVal nVerticalPos As Integer, _
                            ByVal nNarrowBarWidth As Integer, _
                            ByVal nWideBarWidth As Integer, _
                            ByVal nBarHeight As Integer, _
                            ByVal nHRI As Integer, _
                            ByVal nStarting As Integer, _
                            ByVal nRotation As Integer, _
                            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' pMode is a string rather than a number and is narrowed to ANSI like pData, so both string
    ''' arguments undergo the same code-page conversion.
    ''' </summary>
    Public Declare Function PrintCODABLOCK_x86 Lib "BXLLAPI.dll" Alias "PrintCODABLOCK" (ByVal nHorizontalPos As Integer, _
                                ByVal nVerticalPos As Integer, _
                                ByVal nNarrowBarWidth As Integer, _
                                ByVal nWideBarWidth As Integer, _
                                ByVal nBarHeight As Integer, _
                                ByVal nSecurity As Integer, _
                                ByVal nDataColumns As Integer, _
                                <MarshalAs(UnmanagedType.LPStr)> ByVal pMode As String, _
                                ByVal nRowsEncode As Integer, _
                                ByVal nRotation As Integer, _
                                <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    Public Declare Function PrintMicroPDF_x86 Lib "BXLLAPI.dll" Alias "PrintMicroPDF" (ByVal nHorizontalPos As Long, _
                                ByVal nVerticalPos As Long, _
                                ByVal nModuleWidth As Long, _
                                ByVal nBarHeight As Long, _
                                ByVal nMode As Long, _
                                ByVal nRotation As Long, _
                                <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    Public Declare Function PrintIMB_x86 Lib "BXLLAPI.dll" Alias "PrintIMB" (ByVal nHorizontalPos As Long, _
                            ByVal nVerticalPos As Long, _
                            ByVal nRotation As Long, _
                            ByVal nHRI As Long, _
                            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' nCheckdigit, nCheckdigitHRI and, after nRotation, nHRI are all Integers, so misplacing one
    ''' of them still compiles and only shows in the printed result.
    ''' </summary>
    Public Declare Function PrintMSIBarcode_x86 Lib "BXLLAPI.dll" Alias "PrintMSIBarcode" (ByVal nHorizontalPos As Integer, _
                                    ByVal nVerticalPos As Integer, _
                                    ByVal nNarrowBarWidth As Integer, _
                                    ByVal nWideBarWidth As Integer, _
                                    ByVal nBarHeight As Integer, _
                                    ByVal nCheckdigit As Integer, _
                                    ByVal nCheckdigitHRI As Integer, _
                                    ByVal nRotation As Integer, _
                                    ByVal nHRI As Integer, _
                                    <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Unlike PrintMSIBarcode_x86 there is no nCheckdigit argument, only nCheckdigitHRI, so the two
    ''' calls are not interchangeable by position: from the sixth argument on, the lists differ.
    ''' </summary>
    Public Declare Function PrintPlesseyBarcode_x86 Lib "BXLLAPI.dll" Alias "PrintPlesseyBarcode" (ByVal nHorizontalPos As Integer, _
                                            ByVal nVerticalPos As Integer, _
                                            ByVal nNarrowBarWidth As Integer, _
                                            ByVal nWideBarWidth As Integer, _
                                            ByVal nBarHeight As Integer, _
                                            ByVal nCheckdigitHRI As Integer, _
                                            ByVal nRotation As Integer, _
                                            ByVal nHRI As Integer, _
                                            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Sends two sets of size values, the three bar values and then nPDF417Height and
    ''' nPDF417narrowbarWidth, before the rotation and the narrowed data.
    ''' </summary>
    Public Declare Function PrintTLC39Barcode_x86 Lib "BXLLAPI.dll" Alias "PrintTLC39Barcode" (ByVal nHorizontalPos As Integer, _
                                    ByVal nVerticalPos As Integer, _
                                    ByVal nNarrowBarWidth As Integer, _
                                    ByVal nWideBarWidth As Integer, _
                                    ByVal nBarHeight As Integer, _
                                    ByVal nPDF417Height As Integer, _
                                    ByVal nPDF417narrowbarWidth As Integer, _
                                    ByVal nRotation As Integer, _
                                    <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    Public Declare Function PrintRSSBarcode_x86 Lib "BXLLAPI.dll" Alias "PrintRSSBarcode" (ByVal nHorizontalPos As Long, _
                                                ByVal nVerticalPos As Long, _
                                                ByVal nRssType As Long, _
                                                ByVal nMagnification As Long, _
                                                ByVal nSeparatorHeight As Long, _
                                                ByVal nBarcodeHeight As Long, _
                                                ByVal nSegmentWidth As Long, _
                                                ByVal nRotation As Long, _
                                                <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
    ''' <summary>
    ''' Passes a file name rather than image data, so the file is opened on the native side. The
    ''' path is narrowed to ANSI, so a path with characters outside that page needs
    ''' PrintImageLibW_x86. bDataCompression crosses as a 4-byte BOOL.
    ''' </summary>
    Public Declare Function PrintImageLib_x86 Lib "BXLLAPI.dll" Alias "PrintImageLib" (ByVal nHorizontalStartPos As Integer, _
                                        ByVal nVerticalStartPos As Integer, _
                                        <MarshalAs(UnmanagedType.LPStr)> ByVal pBitmapFilename As String, _
                                        ByVal nDither As Integer, _
                                        ByVal bDataCompression As Boolean) As Boolean
    ''' <summary>
    ''' bDataCompression is declared Integer here, not Boolean as in PrintImageLib_x86, so callers
    ''' of this form pass an Integer value for it.
    ''' </summary>
    Public Declare Function PrintImageLibW_x86 Lib "BXLLAPI.dll" Alias "PrintImageLibW" (ByVal nHorizontalStartPos As Integer, _
                    ByVal nVerticalStartPos As Integer, _
                    <MarshalAs(UnmanagedType.LPWStr)> ByVal pBitmapFilename As String, _
                    ByVal nDither As Integer, _
                    ByVal bDataCompression As Integer) As Boolean
    ''' <summary>
    ''' Has no compression argument, unlike PrintImageLib_x86, and takes a narrowed file path.
    ''' PrintImageLZMAW_x86 sends the path as UTF-16.
    ''' </summary>
    Public Declare Function PrintImageLZMA_x86 Lib "BXLLAPI.dll" Alias "PrintImageLZMA" (ByVal nHorizontalStartPos As Integer, _
                                        ByVal nVerticalStartPos As Integer, _
                                        <MarshalAs(UnmanagedType.LPStr)> ByVal pBitmapFilename As String, _
                                        ByVal nDither As Integer) As Boolean
    Public Declare Function PrintImageLZMAW_x86 Lib "BXLLAPI.dll" Alias "PrintImageLZMAW" (ByVal nHorizontalStartPos As Integer, _
                    ByVal nVerticalStartPos As Integer, _
                    <MarshalAs(UnmanagedType.LPWStr)> ByVal pBitmapFilename As String, _
                    ByVal nDither As Integer) As Boolean
    ''' <summary>
    ''' RFIDType is passed as a pointer to the array's first byte with no length. RadioPower is
    ''' ByRef, so the native side receives its address and can write a value back that the caller's
    ''' variable holds after the call.
    ''' </summary>
    Public Declare Function RFIDSetup_x86 Lib "BXLLAPI.dll" Alias "RFIDSetup" (ByVal RFIDType() As Byte, _
                                                    ByVal NumberOfRetries As Integer, _
                                                    ByVal NumberOfLabel As Integer, _
                                                    ByRef RadioPower As Integer) As Boolean
    Public Declare Function RFIDWrite_x86 Lib "BXLLAPI.dll" Alias "RFIDWrite" (ByVal DataType As Integer, _
                                                    ByVal StartingBlockNumber As Integer, _
                                                    ByVal WriteByte As Integer, _
                                                    ByRef Data As String) As Boolean
    ''' <summary>
    ''' Returns an Integer rather than a Boolean, so the caller gets the native result value
    ''' directly; RFIDCalibration_x86 below does the same.
    ''' </summary>
    Public Declare Function RFIDLock_x86 Lib "BXLLAPI.dll" Alias "RFIDLock" () As Integer
    Public Declare Function RFIDCalibration_x86 Lib "BXLLAPI.dll" Alias "RFIDCalibration" () As Integer
    ''' <summary>
    ''' The flag crosses as a 4-byte BOOL and is the only argument.
    ''' </summary>
    Public Declare Function SetShowMsgBox_x86 Lib "BXLLAPI.dll" Alias "SetShowMsgBox" (ByVal bShow As Boolean) As Boolean
    ''' <summary>
    ''' The export name is lower-case, and the alias must match it exactly for the entry point to be
    ''' found. It returns an Integer, so its value is read directly rather than as a success flag.
    ''' </summary>
    Public Declare Function checkStatus_x86 Lib "BXLLAPI.dll" Alias "checkStatus" () As Integer
    ''' <summary>
    ''' A byte array is blittable, so it is pinned and passed as a pointer for the duration of the
    ''' call. dwNumberOfBytesToWrite tells the native side how many bytes to take and must not
    ''' exceed pBuffer.Length. dwWritten comes back with the count actually sent: asking for 100 and
    ''' getting 60 leaves the 40 bytes from index 60 unsent.
    ''' </summary>
    Public Declare Function WriteBuff_x86 Lib "BXLLAPI.dll" Alias "WriteBuff" (ByVal pBuffer() As Byte, _
                                            ByVal dwNumberOfBytesToWrite As Integer, _
                                            ByRef dwWritten As Integer) As Boolean
    ''' <summary>
    ''' Because the array is pinned rather than copied, bytes the native side writes land directly
    ''' in pBuffer. Allocate at least dwNumberOfBytesToRead bytes first. Afterwards only the first
    ''' dwReaded entries hold data; for example, a 256-byte buffer with dwReaded = 12 has data in
    ''' indices 0 to 11.
    ''' </summary>
    Public Declare Function ReadBuff_x86 Lib "BXLLAPI.dll" Alias "ReadBuff" (ByVal pBuffer() As Byte, _
                                            ByVal dwNumberOfBytesToRead As Integer, _
                                            ByRef dwReaded As Integer) As Boolean
    ''' <summary>
    ''' bReverse crosses as a 4-byte BOOL. pData is narrowed to ANSI, and unlike PrintQRCode_x86
    ''' there is no byte-array overload, so only text the ANSI code page can represent reaches this
    ''' call intact.
    ''' </summary>
    Public Declare Function PrintDataMatrix_x86 Lib "BXLLAPI.dll" Alias "PrintDataMatrix" ( _
                                            ByVal nXPos As Integer, _
                                            ByVal nYPos As Integer, _
                                            ByVal nSize As Integer, _
                                            ByVal bReverse As Boolean, _
                                            ByVal nRotation As Integer, _
                                            <MarshalAs(UnmanagedType.LPStr)> ByVal pData As String) As Boolean
End Module
