''' <summary>
''' Prints one label through mdlBXLLIB_x64 to the serial port named by the first argument, and
''' prints each call's result.
''' </summary>
Module Program
    Sub Main(args As String())
        Console.WriteLine("ConnectSerial: " & ConnectSerial_x64(args(0), 9600, 8, 0, 1))
        Console.WriteLine("ClearBuffer: " & ClearBuffer_x64())
        Console.WriteLine("SetPaper: " & SetPaper_x64(0, 0, 812, 1218, 0, 0, 24))
        Console.WriteLine("PrintDeviceFont: " & PrintDeviceFont_x64(50, 50, 3, 1, 1, 0, False, "Hello, label"))
        Console.WriteLine("Print1DBarcode: " & Print1DBarcode_x64(50, 150, 1, 2, 6, 100, 0, 1, "12345678"))
        Console.WriteLine("PrintQRCode: " & PrintQRCode_x64(50, 350, 2, 1, 5, 0, "https://example.com"))
        Console.WriteLine("Prints: " & Prints_x64(1, 1))
        Console.WriteLine("DisconnectPrinter: " & DisconnectPrinter_x64())
    End Sub
End Module
