' Each native DLL keeps one connection for the whole process, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job through SeltetecPrinterNative (BXLLAPI.dll) and mdlBXLLIB_x64 (BXLLAPI_x64.dll), against
''' the stand-in of stubs/, asserting what the printer end received.
''' </summary>
Public Class PrinterJobTests

    ''' <summary>
    ''' Declared from libc.so.6, so these tests expect a glibc-based Linux process; setenv returns 0
    ''' on success, and an overwrite of 1 replaces any value already set for the name.
    ''' </summary>
    Private Declare Function setenv Lib "libc.so.6" (<MarshalAs(UnmanagedType.LPStr)> ByVal name As String,
                                                     <MarshalAs(UnmanagedType.LPStr)> ByVal value As String,
                                                     ByVal overwrite As Integer) As Integer

    ''' <summary>
    ''' Mixes letters with diacritics and the euro sign, which lies outside single-byte Latin-1, so
    ''' the wide-string calls and the bitmap path are checked with text that plain ASCII could not
    ''' carry.
    ''' </summary>
    Private Const NonAscii As String = "Ünï€"

    ''' <summary>
    ''' Every item ends with CRLF, the last one included: Lines("203", "5") gives "203" CRLF "5"
    ''' CRLF, which matches one received line per native call.
    ''' </summary>
    Private Shared Function Lines(ParamArray items() As String) As String
        Return String.Join(vbCrLf, items) & vbCrLf
    End Function

    ''' <summary>
    ''' Connects to a listener on 127.0.0.1 that first sends reply, runs calls, disconnects and returns
    ''' what the listener read.
    ''' </summary>
    Private Shared Function Received(connect As Func(Of String, Integer, Boolean), disconnect As Func(Of Boolean),
                                     calls As Func(Of Boolean), Optional reply As String = "") As String
        ' Port 0 lets the operating system pick a free loopback port, which is read back from
        ' LocalEndpoint, so no fixed port number can collide with another process.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            ' The listener is already started, so the connect can complete against its backlog
            ' before AcceptTcpClient runs; if connect returns False the assertion throws here and
            ' the Finally stops the listener without ever blocking on Accept.
            Assert.True(connect("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port))
            ' The StreamReader decodes with UTF-8 by default, which is why expected lines holding
            ' NonAscii can compare equal to what the native side sent.
            Using client = listener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream)
                ' The reply is written before calls run so that calls waiting for an answer, such
                ' as the DPI and status queries, find it already queued on the socket; an empty
                ' reply writes zero bytes.
                Dim answer = Encoding.UTF8.GetBytes(reply)
                stream.Write(answer, 0, answer.Length)
                Assert.True(calls())
                ' Disconnect must come before ReadToEnd, because ReadToEnd returns only when the
                ' native side closes the connection; in the other order this would block forever.
                Assert.True(disconnect())
                Return reader.ReadToEnd()
            End Using
        Finally
            ' Runs whether the assertions pass or throw, so a failing test does not leave the port
            ' bound.
            listener.Stop()
        End Try
    End Function

    ''' <summary>
    ''' Fixes the network connect and disconnect pair for the _x86 declarations, so each test
    ''' supplies only its calls and an optional reply.
    ''' </summary>
    Private Shared Function Via86(calls As Func(Of Boolean), Optional reply As String = "") As String
        Return Received(AddressOf ConnectNet_x86, AddressOf DisconnectPrinter_x86, calls, reply)
    End Function

    ''' <summary>
    ''' Same as Via86 but through the _x64 declarations; each call opens a new listener, so the same
    ''' reply text can be reused for both sets.
    ''' </summary>
    Private Shared Function Via64(calls As Func(Of Boolean), Optional reply As String = "") As String
        Return Received(AddressOf ConnectNet_x64, AddressOf DisconnectPrinter_x64, calls, reply)
    End Function

    ''' <summary>Connects to a temporary file as the port, runs calls, disconnects and returns the file.</summary>
    Private Shared Function Written(connect As Func(Of String, Boolean), disconnect As Func(Of Boolean),
                                    calls As Func(Of Boolean)) As String
        ' GetTempFileName creates an empty file, so the connect opens an existing path and a job
        ' that writes nothing reads back as an empty string.
        Dim file = Path.GetTempFileName()
        Try
            ' The temporary file's path is passed where a port name goes; for USB the connect
            ' lambda hands it over through the environment instead.
            Assert.True(connect(file))
            Assert.True(calls())
            Assert.True(disconnect())
            ' Read only after disconnect, so everything the native side wrote to the port is in
            ' the file when it is compared.
            Return IO.File.ReadAllText(file)
        Finally
            ' Deleted even when an assertion fails, so no temporary file is left behind.
            IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>
    ''' Runs ClearBuffer over each of the four network connect entry points, narrow and W, on both
    ''' declaration sets; every one must yield exactly one ClearBuffer line.
    ''' </summary>
    <Fact>
    Public Sub ConnectsOverTheNetwork()
        Dim expected = Lines("ClearBuffer")
        Assert.Equal(expected, Received(AddressOf ConnectNet_x86, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(AddressOf ConnectNetW_x86, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(AddressOf ConnectNet_x64, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Received(AddressOf ConnectNetW_x64, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
    End Sub

    ''' <summary>
    ''' Each file-based connect gets its own temporary file from Written, and the serial variants
    ''' pass 9600, 8, 0, 1 after the path.
    ''' </summary>
    <Fact>
    Public Sub ConnectsOverSerialParallelAndUsb()
        Dim expected = Lines("ClearBuffer")
        ' ConnectUsb takes no path, so the file reaches the native side through BXLLAPI_USB set in
        ' the native process environment; AndAlso skips ConnectUsb when setenv does not return 0.
        Dim usb = Function(file As String) setenv("BXLLAPI_USB", file, 1) = 0
        Assert.Equal(expected, Written(Function(f) ConnectSerial_x86(f, 9600, 8, 0, 1), AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Written(Function(f) ConnectSerialW_x86(f, 9600, 8, 0, 1), AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Written(AddressOf ConnectParallel_x86, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Written(AddressOf ConnectParallelW_x86, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Written(Function(f) usb(f) AndAlso ConnectUsb_x86(), AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Written(Function(f) ConnectSerial_x64(f, 9600, 8, 0, 1), AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Written(Function(f) ConnectSerialW_x64(f, 9600, 8, 0, 1), AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Written(AddressOf ConnectParallel_x64, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Written(AddressOf ConnectParallelW_x64, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Written(Function(f) usb(f) AndAlso ConnectUsb_x64(), AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
    End Sub

    <Fact>
    Public Sub ConnectsByInterfaceNumber()
        Dim expected = Lines("ClearBuffer")
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinter_x86(3, a & ":" & p, 0, 0, 0, 0), AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterW_x86(3, a & ":" & p, 0, 0, 0, 0), AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterEx_x86(3, a & ":" & p, 0, 0, 0, 0) = 0, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterExW_x86(3, a & ":" & p, 0, 0, 0, 0) = 0, AddressOf DisconnectPrinter_x86, AddressOf ClearBuffer_x86))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinter_x64(3, a & ":" & p, 0, 0, 0, 0), AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterW_x64(3, a & ":" & p, 0, 0, 0, 0), AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterEx_x64(3, a & ":" & p, 0, 0, 0, 0) = 0, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
        Assert.Equal(expected, Received(Function(a, p) ConnectPrinterExW_x64(3, a & ":" & p, 0, 0, 0, 0) = 0, AddressOf DisconnectPrinter_x64, AddressOf ClearBuffer_x64))
    End Sub

    ''' <summary>
    ''' Reads the DLL version into caller-supplied buffers, then checks that the two queries return
    ''' the numbers the listener sends back.
    ''' </summary>
    <Fact>
    Public Sub AsksForVersionResolutionAndStatus()
        ' Capacity 64 gives the native side room to write the version text into each builder.
        Dim version86 As New StringBuilder(64), version64 As New StringBuilder(64)
        Assert.True(GetDllVersion_x86(version86))
        Assert.True(GetDllVersion_x64(version64))
        Assert.Equal("stand-in 1.0", version86.ToString())
        Assert.Equal("stand-in 1.0", version64.ToString())
        ' The DPI query is expected to consume "203" and the status query "5", in the order they
        ' are called, since both answers are queued before either call.
        Dim answers = Lines("203", "5")
        Dim dpi86, status86, dpi64, status64 As Integer
        Dim expected = Lines("GetPrinterDPI", "checkStatus")
        ' The lambda assigns captured locals, so the results are still visible after Via86
        ' returns; it returns True because these calls report their results as numbers, not
        ' success flags.
        Assert.Equal(expected, Via86(Function()
                                         dpi86 = GetPrinterDPI_x86()
                                         status86 = checkStatus_x86()
                                         Return True
                                     End Function, answers))
        Assert.Equal(expected, Via64(Function()
                                         dpi64 = GetPrinterDPI_x64()
                                         status64 = checkStatus_x64()
                                         Return True
                                     End Function, answers))
        ' Comparing all four values together catches a swap between DPI and status or between the
        ' two declaration sets in one assertion.
        Assert.Equal({203, 5, 203, 5}, {dpi86, status86, dpi64, status64})
    End Sub

    ''' <summary>
    ''' Booleans arrive as 1 or 0: SetConfigOfPrinter(1, 2, 3, True, 4, False) is expected as
    ''' "1,2,3,1,4,0"; the SetShowMsgBox calls must succeed yet add no line, since the expected text
    ''' has only three.
    ''' </summary>
    <Fact>
    Public Sub SetsUpPrinterPaperAndCharacters()
        Dim expected = Lines("SetConfigOfPrinter,1,2,3,1,4,0", "SetPaper,1,2,3,4,5,6,7", "SetCharacterset,8,9")
        Assert.Equal(expected, Via86(Function() SetConfigOfPrinter_x86(1, 2, 3, True, 4, False) AndAlso
                                         SetPaper_x86(1, 2, 3, 4, 5, 6, 7) AndAlso SetCharacterset_x86(8, 9) AndAlso
                                         SetShowMsgBox_x86(True) AndAlso SetShowMsgBox_x86(False)))
        Assert.Equal(expected, Via64(Function() SetConfigOfPrinter_x64(1, 2, 3, True, 4, False) AndAlso
                                         SetPaper_x64(1, 2, 3, 4, 5, 6, 7) AndAlso SetCharacterset_x64(8, 9) AndAlso
                                         SetShowMsgBox_x64(True) AndAlso SetShowMsgBox_x64(False)))
    End Sub

    ''' <summary>
    ''' The smallest full job: clear, one text field, print; True in PrintDeviceFont shows up as 1
    ''' in the received line.
    ''' </summary>
    <Fact>
    Public Sub PrintsALabel()
        Dim expected = Lines("ClearBuffer", "PrintDeviceFont,1,2,3,4,5,6,1,Label", "Prints,1,2")
        Assert.Equal(expected, Via86(Function() ClearBuffer_x86() AndAlso PrintDeviceFont_x86(1, 2, 3, 4, 5, 6, True, "Label") AndAlso Prints_x86(1, 2)))
        Assert.Equal(expected, Via64(Function() ClearBuffer_x64() AndAlso PrintDeviceFont_x64(1, 2, 3, 4, 5, 6, True, "Label") AndAlso Prints_x64(1, 2)))
    End Sub

    ''' <summary>
    ''' Each text call is expected to echo its arguments in order with booleans as 1 or 0, e.g.
    ''' PrintTrueFont(..., True, False, True, "Text", False) becomes "1,0,1,Text,0"; the W calls
    ''' must deliver NonAscii unchanged.
    ''' </summary>
    <Fact>
    Public Sub DrawsText()
        ' The first PrintDeviceFontW field is the leading argument 65001, echoed as given ahead of
        ' the coordinates.
        Dim expected = Lines("PrintDeviceFontW,65001,1,2,3,4,5,6,0," & NonAscii,
                             "PrintTrueFont,1,2,Arial,3,4,1,0,1,Text,0",
                             "PrintTrueFontW,1,2,Arial,3,4,1,0,1," & NonAscii & ",1",
                             "PrintTrueFontLib,1,2,Arial,3,4,0,1,0,Text,1",
                             "PrintTrueFontLibW,1,2,Arial,3,4,0,1,0," & NonAscii & ",0",
                             "PrintTrueFontLibWithAlign,1,2,Arial,3,4,1,1,0,Text,5,6,0",
                             "PrintTrueFontLibWithAlignW,1,2,Arial,3,4,0,0,1," & NonAscii & ",5,6,1",
                             "PrintVectorFont,1,2,U,3,4,+5,1,0,1,6,L,7,Text",
                             "PrintVectorFontW,1,2,U,3,4,+5,0,1,0,6,R,7," & NonAscii)
        ' If any call in the chain returns False, AndAlso skips the rest and the lambda returns
        ' False, so Received's Assert.True fails before this comparison runs.
        Assert.Equal(expected, Via86(Function() PrintDeviceFontW_x86(65001, 1, 2, 3, 4, 5, 6, False, NonAscii) AndAlso
                                         PrintTrueFont_x86(1, 2, "Arial", 3, 4, True, False, True, "Text", False) AndAlso
                                         PrintTrueFontW_x86(1, 2, "Arial", 3, 4, True, False, True, NonAscii, True) AndAlso
                                         PrintTrueFontLib_x86(1, 2, "Arial", 3, 4, False, True, False, "Text", True) AndAlso
                                         PrintTrueFontLibW_x86(1, 2, "Arial", 3, 4, False, True, False, NonAscii, False) AndAlso
                                         PrintTrueFontLibWithAlign_x86(1, 2, "Arial", 3, 4, True, True, False, "Text", 5, 6, False) AndAlso
                                         PrintTrueFontLibWithAlignW_x86(1, 2, "Arial", 3, 4, False, False, True, NonAscii, 5, 6, True) AndAlso
                                         PrintVectorFont_x86(1, 2, "U", 3, 4, "+5", True, False, True, 6, "L", 7, "Text") AndAlso
                                         PrintVectorFontW_x86(1, 2, "U", 3, 4, "+5", False, True, False, 6, "R", 7, NonAscii)))
        Assert.Equal(expected, Via64(Function() PrintDeviceFontW_x64(65001, 1, 2, 3, 4, 5, 6, False, NonAscii) AndAlso
                                         PrintTrueFont_x64(1, 2, "Arial", 3, 4, True, False, True, "Text", False) AndAlso
                                         PrintTrueFontW_x64(1, 2, "Arial", 3, 4, True, False, True, NonAscii, True) AndAlso
                                         PrintTrueFontLib_x64(1, 2, "Arial", 3, 4, False, True, False, "Text", True) AndAlso
                                         PrintTrueFontLibW_x64(1, 2, "Arial", 3, 4, False, True, False, NonAscii, False) AndAlso
                                         PrintTrueFontLibWithAlign_x64(1, 2, "Arial", 3, 4, True, True, False, "Text", 5, 6, False) AndAlso
                                         PrintTrueFontLibWithAlignW_x64(1, 2, "Arial", 3, 4, False, False, True, NonAscii, 5, 6, True) AndAlso
                                         PrintVectorFont_x64(1, 2, "U", 3, 4, "+5", True, False, True, 6, "L", 7, "Text") AndAlso
                                         PrintVectorFontW_x64(1, 2, "U", 3, 4, "+5", False, True, False, 6, "R", 7, NonAscii)))
    End Sub

    <Fact>
    Public Sub DrawsLinearAndStackedBarcodes()
        ' Ends in a zero byte; the expected list gives this array's data as the second
        ' Print1DBarcode line, in the same shape as the string overload's line.
        Dim bytes As Byte() = {66, 89, 84, 69, 0}
        ' Eight lines for eight calls; each barcode call echoes its integer arguments in order
        ' followed by its data string.
        Dim expected = Lines("Print1DBarcode,1,2,3,4,5,6,7,8,CODE", "Print1DBarcode,1,2,3,4,5,6,7,8,BYTE",
                             "PrintMSIBarcode,1,2,3,4,5,6,7,8,9,MSI", "PrintPlesseyBarcode,1,2,3,4,5,6,7,8,PLS",
                             "PrintIMB,1,2,3,4,IMB", "PrintTLC39Barcode,1,2,3,4,5,6,7,8,TLC",
                             "PrintRSSBarcode,1,2,3,4,5,6,7,8,RSS", "PrintCode49,1,2,3,4,5,6,7,8,C49")
        Assert.Equal(expected, Via86(Function() Print1DBarcode_x86(1, 2, 3, 4, 5, 6, 7, 8, "CODE") AndAlso
                                         Print1DBarcode_x86(1, 2, 3, 4, 5, 6, 7, 8, bytes) AndAlso
                                         PrintMSIBarcode_x86(1, 2, 3, 4, 5, 6, 7, 8, 9, "MSI") AndAlso
                                         PrintPlesseyBarcode_x86(1, 2, 3, 4, 5, 6, 7, 8, "PLS") AndAlso
                                         PrintIMB_x86(1, 2, 3, 4, "IMB") AndAlso
                                         PrintTLC39Barcode_x86(1, 2, 3, 4, 5, 6, 7, 8, "TLC") AndAlso
                                         PrintRSSBarcode_x86(1, 2, 3, 4, 5, 6, 7, 8, "RSS") AndAlso
                                         PrintCode49_x86(1, 2, 3, 4, 5, 6, 7, 8, "C49")))
        Assert.Equal(expected, Via64(Function() Print1DBarcode_x64(1, 2, 3, 4, 5, 6, 7, 8, "CODE") AndAlso
                                         Print1DBarcode_x64(1, 2, 3, 4, 5, 6, 7, 8, bytes) AndAlso
                                         PrintMSIBarcode_x64(1, 2, 3, 4, 5, 6, 7, 8, 9, "MSI") AndAlso
                                         PrintPlesseyBarcode_x64(1, 2, 3, 4, 5, 6, 7, 8, "PLS") AndAlso
                                         PrintIMB_x64(1, 2, 3, 4, "IMB") AndAlso
                                         PrintTLC39Barcode_x64(1, 2, 3, 4, 5, 6, 7, 8, "TLC") AndAlso
                                         PrintRSSBarcode_x64(1, 2, 3, 4, 5, 6, 7, 8, "RSS") AndAlso
                                         PrintCode49_x64(1, 2, 3, 4, 5, 6, 7, 8, "C49")))
    End Sub

    ''' <summary>
    ''' Same pattern as the linear codes; True in PrintPDF417 and PrintDataMatrix appears as 1, and
    ''' the "F" string in PrintCODABLOCK passes through between integers unchanged.
    ''' </summary>
    <Fact>
    Public Sub Draws2DCodes()
        ' Byte data for the array overload of PrintQRCode, ending in a zero byte as in the barcode
        ' test.
        Dim bytes As Byte() = {66, 89, 84, 69, 0}
        Dim expected = Lines("PrintQRCode,1,2,3,4,5,6,QR", "PrintQRCode,1,2,3,4,5,6,BYTE",
                             "PrintPDF417,1,2,3,4,5,6,1,7,8,9,10,PDF", "PrintMaxiCode,1,2,3,MAXI",
                             "PrintDataMatrix,1,2,3,1,4,DM", "PrintAztec,1,2,3,4,5,6,7,8,9,AZ",
                             "PrintCODABLOCK,1,2,3,4,5,6,7,F,8,9,CB", "PrintMicroPDF,1,2,3,4,5,6,MPDF")
        Assert.Equal(expected, Via86(Function() PrintQRCode_x86(1, 2, 3, 4, 5, 6, "QR") AndAlso
                                         PrintQRCode_x86(1, 2, 3, 4, 5, 6, bytes) AndAlso
                                         PrintPDF417_x86(1, 2, 3, 4, 5, 6, True, 7, 8, 9, 10, "PDF") AndAlso
                                         PrintMaxiCode_x86(1, 2, 3, "MAXI") AndAlso
                                         PrintDataMatrix_x86(1, 2, 3, True, 4, "DM") AndAlso
                                         PrintAztec_x86(1, 2, 3, 4, 5, 6, 7, 8, 9, "AZ") AndAlso
                                         PrintCODABLOCK_x86(1, 2, 3, 4, 5, 6, 7, "F", 8, 9, "CB") AndAlso
                                         PrintMicroPDF_x86(1, 2, 3, 4, 5, 6, "MPDF")))
        Assert.Equal(expected, Via64(Function() PrintQRCode_x64(1, 2, 3, 4, 5, 6, "QR") AndAlso
                                         PrintQRCode_x64(1, 2, 3, 4, 5, 6, bytes) AndAlso
                                         PrintPDF417_x64(1, 2, 3, 4, 5, 6, True, 7, 8, 9, 10, "PDF") AndAlso
                                         PrintMaxiCode_x64(1, 2, 3, "MAXI") AndAlso
                                         PrintDataMatrix_x64(1, 2, 3, True, 4, "DM") AndAlso
                                         PrintAztec_x64(1, 2, 3, 4, 5, 6, 7, 8, 9, "AZ") AndAlso
                                         PrintCODABLOCK_x64(1, 2, 3, 4, 5, 6, 7, "F", 8, 9, "CB") AndAlso
                                         PrintMicroPDF_x64(1, 2, 3, 4, 5, 6, "MPDF")))
    End Sub

    ''' <summary>
    ''' The block takes six integers and the circle four, each echoed in call order.
    ''' </summary>
    <Fact>
    Public Sub DrawsShapes()
        Dim expected = Lines("PrintBlock,1,2,3,4,5,6", "PrintCircle,7,8,9,10")
        Assert.Equal(expected, Via86(Function() PrintBlock_x86(1, 2, 3, 4, 5, 6) AndAlso PrintCircle_x86(7, 8, 9, 10)))
        Assert.Equal(expected, Via64(Function() PrintBlock_x64(1, 2, 3, 4, 5, 6) AndAlso PrintCircle_x64(7, 8, 9, 10)))
    End Sub

    ''' <summary>
    ''' The bitmap path itself contains NonAscii, so both the narrow and W image calls are checked
    ''' on a file name beyond ASCII.
    ''' </summary>
    <Fact>
    Public Sub DrawsBitmapFiles()
        Dim file = Path.Combine(Path.GetTempPath(), "label-" & NonAscii & ".bmp")
        ' Four bytes are enough here: the expected text shows each image command line followed by
        ' these bytes, BM42, on a line of their own.
        IO.File.WriteAllText(file, "BM42")
        Try
            ' The path appears verbatim in each command line, so the expected lines are built from
            ' the same variable; PrintImageLib's True shows as 1 and PrintImageLibW's 0 stays 0.
            Dim expected = Lines("PrintImageLib,1,2," & file & ",3,1,4", "BM42", "PrintImageLibW,1,2," & file & ",3,0,4", "BM42",
                                 "PrintImageLZMA,1,2," & file & ",3,4", "BM42", "PrintImageLZMAW,1,2," & file & ",3,4", "BM42")
            Assert.Equal(expected, Via86(Function() PrintImageLib_x86(1, 2, file, 3, True) AndAlso PrintImageLibW_x86(1, 2, file, 3, 0) AndAlso
                                             PrintImageLZMA_x86(1, 2, file, 3) AndAlso PrintImageLZMAW_x86(1, 2, file, 3)))
            Assert.Equal(expected, Via64(Function() PrintImageLib_x64(1, 2, file, 3, True) AndAlso PrintImageLibW_x64(1, 2, file, 3, 0) AndAlso
                                             PrintImageLZMA_x64(1, 2, file, 3) AndAlso PrintImageLZMAW_x64(1, 2, file, 3)))
        Finally
            ' Removed even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Checks raw output and raw input in one job; the reply "OK" is queued before the calls so
    ''' ReadBuff has something to read.
    ''' </summary>
    <Fact>
    Public Sub SendsAndReadsRawData()
        ' Three bytes are supplied but WriteBuff is told to send 2, and both written counts must
        ' come back as 2.
        Dim data As Byte() = {67, 68, 69}
        ' Sixteen-byte buffers, matching the 16 passed as ReadBuff's length.
        Dim buffer86(15) As Byte, buffer64(15) As Byte
        Dim written86, read86, written64, read64 As Integer
        ' No trailing CRLF: PrintDirect("A", False) adds nothing after A, PrintDirect("B", True)
        ' ends B with CRLF, and the two raw bytes follow with no terminator.
        Dim expected = "AB" & vbCrLf & "CD"
        Assert.Equal(expected, Via86(Function() PrintDirect_x86("A", False) AndAlso PrintDirect_x86("B", True) AndAlso
                                         WriteBuff_x86(data, 2, written86) AndAlso ReadBuff_x86(buffer86, 16, read86), "OK"))
        Assert.Equal(expected, Via64(Function() PrintDirect_x64("A", False) AndAlso PrintDirect_x64("B", True) AndAlso
                                         WriteBuff_x64(data, 2, written64) AndAlso ReadBuff_x64(buffer64, 16, read64), "OK"))
        Assert.Equal({2, 2}, {written86, written64})
        ' Decodes only the first read86 bytes, so the unused tail of the buffer is ignored and
        ' ReadBuff must have reported exactly 2.
        Assert.Equal("OK", Encoding.ASCII.GetString(buffer86, 0, read86))
        Assert.Equal("OK", Encoding.ASCII.GetString(buffer64, 0, read64))
    End Sub

    ''' <summary>
    ''' RFIDLock and RFIDCalibration report success as 0 rather than True, hence the = 0 in each
    ''' chain.
    ''' </summary>
    <Fact>
    Public Sub DrivesRfid()
        ' A byte array ending in zero, passed as RFIDSetup's first argument.
        Dim rfidType As Byte() = {85, 72, 70, 0}
        ' Separate variables per declaration set, so each call's effect on its own value can be
        ' checked afterwards.
        Dim power86 = 27, power64 = 27
        Dim data86 = "ABCD", data64 = "ABCD"
        Dim expected = Lines("RFIDSetup,UHF,1,2,27", "RFIDWrite,3,4,5,ABCD", "RFIDLock", "RFIDCalibration")
        Assert.Equal(expected, Via86(Function() RFIDSetup_x86(rfidType, 1, 2, power86) AndAlso RFIDWrite_x86(3, 4, 5, data86) AndAlso
                                         RFIDLock_x86() = 0 AndAlso RFIDCalibration_x86() = 0))
        Assert.Equal(expected, Via64(Function() RFIDSetup_x64(rfidType, 1, 2, power64) AndAlso RFIDWrite_x64(3, 4, 5, data64) AndAlso
                                         RFIDLock_x64() = 0 AndAlso RFIDCalibration_x64() = 0))
        ' Power and data must come back unchanged after the calls.
        Assert.Equal({27, 27}, {power86, power64})
        Assert.Equal({"ABCD", "ABCD"}, {data86, data64})
    End Sub

    ''' <summary>
    ''' First connects and disconnects with no calls to show that this alone writes nothing, then
    ''' leaves no connection open so every later call must report failure.
    ''' </summary>
    <Fact>
    Public Sub CallsFailWithNothingConnected()
        Dim buffer(3) As Byte, count As Integer
        Assert.Equal("", Written(AddressOf ConnectParallel_x86, AddressOf DisconnectPrinter_x86, Function() True))
        ' A second disconnect with nothing connected returns False.
        Assert.False(DisconnectPrinter_x86())
        Assert.False(Prints_x86(1, 1))
        ' Numeric queries report failure as -1, and RFIDLock as any non-zero code.
        Assert.Equal(-1, GetPrinterDPI_x86())
        Assert.Equal(-1, checkStatus_x86())
        Assert.NotEqual(0, RFIDLock_x86())
        Assert.False(ReadBuff_x86(buffer, 4, count))
        Assert.Equal("", Written(AddressOf ConnectParallel_x64, AddressOf DisconnectPrinter_x64, Function() True))
        Assert.False(DisconnectPrinter_x64())
        Assert.False(Prints_x64(1, 1))
        Assert.Equal(-1, GetPrinterDPI_x64())
        Assert.Equal(-1, checkStatus_x64())
        Assert.NotEqual(0, RFIDLock_x64())
        Assert.False(ReadBuff_x64(buffer, 4, count))
    End Sub

    ''' <summary>
    ''' Checks that failures at connect time and at bitmap load time come back as results rather
    ''' than as exceptions.
    ''' </summary>
    <Fact>
    Public Sub ConnectAndBitmapFailuresAreReported()
        ' Starting and stopping a listener yields a loopback port that was just free and has
        ' nothing listening on it once stopped.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim closedPort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' A fresh Guid gives a name that does not exist in the temp directory.
        Dim missing = Path.Combine(Path.GetTempPath(), "missing-" & Guid.NewGuid().ToString() & ".bmp")
        Assert.False(ConnectNet_x86("127.0.0.1", closedPort))
        ' Interface number 9 with an empty address must be rejected by both the Ex form (non-zero)
        ' and the plain form (False).
        Assert.NotEqual(0, ConnectPrinterEx_x86(9, "", 0, 0, 0, 0))
        Assert.False(ConnectPrinter_x86(9, "", 0, 0, 0, 0))
        ' The lambda negates the result, so Received's Assert.True passes only when PrintImageLib
        ' fails, and the empty result shows nothing was sent for it.
        Assert.Equal("", Via86(Function() Not PrintImageLib_x86(1, 2, missing, 3, False)))
        Assert.False(ConnectNet_x64("127.0.0.1", closedPort))
        Assert.NotEqual(0, ConnectPrinterEx_x64(9, "", 0, 0, 0, 0))
        Assert.False(ConnectPrinter_x64(9, "", 0, 0, 0, 0))
        Assert.Equal("", Via64(Function() Not PrintImageLib_x64(1, 2, missing, 3, False)))
    End Sub
End Class
