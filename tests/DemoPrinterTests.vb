<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The printer stand-in's port is the file that ZPL_PRINTER names; each test gives it a new one.
''' </summary>
Public Class DemoPrinterTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temporary file because xUnit builds a new class instance per test, so
    ''' the constructor and Dispose run once for every test.
    ''' </summary>
    Private ReadOnly label As String = Path.GetTempFileName()

    Public Sub New()
        ' The environment variable is process-wide, so two tests running together would overwrite
        ' each other's port file; the assembly attribute turns off parallel runs for that reason.
        Environment.SetEnvironmentVariable("ZPL_PRINTER", label)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(label)
    End Sub

    Private Shared Function OpenPrinter() As DemoPrinter
        Dim printer As New DemoPrinter()
        ' The printer must be created before the port is opened; opening first returns -6, as
        ' ErrorsReturnTheirCodes checks.
        Assert.Equal(0, printer.DemoPrinterCreator("HD100"))
        Assert.Equal(0, printer.DemoPortOpen("USB"))
        Return printer
    End Function

    <Fact>
    Public Sub ButtonPrintsTheDemoLabel()
        Using form As New ZPL_Demo()
            ' WinForms PerformClick raises Click only when the button can be selected, which needs
            ' a visible form, so Show must come first.
            form.Show()
            DirectCast(form.Controls("Button1"), Button).PerformClick()
        End Using
        Dim text = File.ReadAllText(label)
        Dim at = 0
        For Each part In {"^XA", "^MMT,N", "^PQ1,0,1,N", "~SD20", "^PON",
                          "^FO100,250^BY2^B7N,20,2,5,5,N^FD0010101101^FS",
                          "^FO100,400^BY3^B3N,Y,50,Y,Y^FD0123456^FS",
                          "^FO100,500^BY3^B8N,60,Y,Y^FD90381010^FS",
                          "^FO100,600^BY3^BUN,50,Y,Y,N^FD47631664454^FS",
                          "^FO100,700^BY3^BSN,50,Y,Y^FD01234^FS",
                          "^FO100,800^BQN,1,3,M,7^FDMA,1000000001^FS", "^CI14",
                          "^FO100,900^AGN,40,40^FD你好^FS", "^FO300,900^AGN,40,40^FDhello^FS",
                          "^FO500,900^AGN,40,40^FDこんにちは^FS", "^FO100,1000^GC150,5,B^FS",
                          "^FO300,1000^GE150,100,10,B^FS", "^FO100,1200^GB100,100,60,B,3^FS",
                          "^FO300,1200^GSN,200,200^FDA^FS", "^RFW,H,2,4,1^FD12345678^FS",
                          "^RFR,H,2,4,1^FN1^FS^HV1,4,,^FS", "^XZ"}
            ' Each search starts just past the previous match, so the fragments must appear in
            ' this order, though other text may lie between them.
            at = text.IndexOf(part, at, StringComparison.Ordinal)
            Assert.True(at >= 0, "missing in order: " & part & vbLf & text)
            at += part.Length
        Next
        ' The first and last "^XA" being at the same index means the click produced exactly one
        ' format.
        Assert.Equal(text.IndexOf("^XA"), text.LastIndexOf("^XA"))
    End Sub

    ''' <summary>
    ''' A BMP file with a 40-byte info header; rows are given as stored, each padded to 4 bytes.
    ''' </summary>
    Private Shared Function Bmp(width As Integer, height As Integer, bpp As Short, palette As Byte(), rows As Byte()) As String
        Dim name = Path.GetTempFileName()
        Using w As New BinaryWriter(File.Create(name))
            w.Write(New Byte() {66, 77})
            ' Each value is an Integer, so BinaryWriter writes four little-endian bytes. The 54 is
            ' the 14-byte file header plus the 40-byte info header. For the 1-bit image, the file
            ' size is 54+8+8=70 and the pixel data starts at offset 62.
            For Each value In {54 + palette.Length + rows.Length, 0, 54 + palette.Length, 40, width, height}
                w.Write(value)
            Next
            w.Write(1S)
            w.Write(bpp)
            ' These are compression 0, the pixel data size, and four zero fields, which together
            ' fill out the 40-byte info header after planes and bpp.
            For Each value In {0, rows.Length, 0, 0, 0, 0}
                w.Write(value)
            Next
            w.Write(palette)
            w.Write(rows)
        End Using
        Return name
    End Function

    <Fact>
    Public Sub ImagePrintsItsDarkPixelsAsGfaRows()
        ' 1-bit, stored bottom-up, palette entry 0 black: the top row is dark at x 0 and 9, the
        ' bottom row at x 4; padding bits are set and must not print.
        Dim oneBit = Bmp(10, 2, 1, {0, 0, 0, 0, 255, 255, 255, 0}, {&HF7, &HFF, 0, 0, &H7F, &HBF, 0, 0})
        ' 24-bit, stored top-down (negative height): black, white, dark grey; white, white, black.
        Dim trueColour = Bmp(3, -2, 24, {}, {0, 0, 0, 255, 255, 255, 50, 50, 50, 0, 0, 0,
                                             255, 255, 255, 255, 255, 255, 0, 0, 0, 0, 0, 0})
        Dim printer = OpenPrinter()
        Assert.Equal(0, printer.DemoPrintImage(10, 20, oneBit))
        Assert.Equal(0, printer.DemoPrintImage(30, 40, trueColour))
        ' The unreadable path must return a negative code and append nothing, since the file is
        ' expected to hold only the two image lines.
        Assert.True(printer.DemoPrintImage(10, 20, oneBit & ".missing") < 0)
        ' Each image becomes one ^FO...^GFA...^FS line ending in a line feed, placed at the
        ' coordinates that were passed.
        Assert.Equal("^FO10,20^GFA,4,4,2,80400800^FS" & vbLf & "^FO30,40^GFA,2,2,1,A020^FS" & vbLf, File.ReadAllText(label))
        File.Delete(oneBit)
        File.Delete(trueColour)
    End Sub

    <Fact>
    Public Sub RawDataReachesThePortAndTheReplyComesBack()
        ' The port file starts with "REPLY", which stands in for data waiting from the printer.
        File.WriteAllText(label, "REPLY")
        Dim printer = OpenPrinter()
        Dim reply(9) As Byte
        Dim count As Integer
        ' This reads 3 of the 5 waiting bytes, so "LY" is left for the DirectIO read below.
        Assert.Equal(0, printer.DemoReadData(reply, 3, count))
        Assert.Equal("REP", Text.Encoding.ASCII.GetString(reply, 0, count))
        Assert.Equal(0, printer.DemoWriteData(Text.Encoding.ASCII.GetBytes("~WC"), 3))
        Dim readed As IntPtr
        Assert.Equal(0, printer.DemoDirectIO(Text.Encoding.ASCII.GetBytes("~HS"), New IntPtr(3), reply, New IntPtr(10), readed))
        ' The reply continues from the earlier read position and also returns the bytes written
        ' since then, so reads and writes share one stream.
        Assert.Equal("LY~WC~HS", Text.Encoding.ASCII.GetString(reply, 0, readed.ToInt32()))
        ' Writes append after the existing contents and never overwrite them.
        Assert.Equal("REPLY~WC~HS", File.ReadAllText(label))
    End Sub

    <Fact>
    Public Sub CallsTheFormNeverMakesSendTheirCommands()
        Dim printer = OpenPrinter()
        Assert.Equal(0, printer.DemoSetPrintRate(2, 4, 3))
        Assert.Equal(0, printer.DemoSetDiagnosticsMode(1))
        Assert.Equal(0, printer.DemoSetDiagnosticsMode(0))
        Assert.Equal(0, printer.DemoPrintConfigurationLabel())
        Assert.Equal(0, printer.DemoRfidCalibration())
        Assert.Equal(0, printer.DemoPortClose())
        Assert.Equal(0, printer.DemoPrinterDestroy())
        ' Each command ends with a line feed; closing the port and destroying the printer add no
        ' text.
        Assert.Equal("^PR2,4,3" & vbLf & "~JD" & vbLf & "~JE" & vbLf & "~WC" & vbLf & "^HR" & vbLf, File.ReadAllText(label))
    End Sub

    <Fact>
    Public Sub ErrorsReturnTheirCodes()
        ' Orientation 3 and font 35 are the last entries of the stand-in's letter tables.
        Dim printer As New DemoPrinter()
        Assert.Equal(-6, printer.DemoPortOpen("USB"))
        Assert.Equal(-1, printer.DemoPrinterCreator(""))
        Assert.Equal(0, printer.DemoPrinterCreator("HD100"))
        ' Starting a format before any port is open returns -2.
        Assert.Equal(-2, printer.DemoStartFormat())
        Environment.SetEnvironmentVariable("ZPL_PRINTER", Nothing)
        ' With the variable unset there is no port file, so opening fails.
        Assert.True(printer.DemoPortOpen("USB") < 0)
        Environment.SetEnvironmentVariable("ZPL_PRINTER", label)
        Assert.Equal(0, printer.DemoPortOpen("USB"))
        ' Orientation 4 and font 36 are both out of range and return -1 without writing anything.
        Assert.Equal(-1, printer.DemoText(0, 0, 16, 4, 40, 40, "hello"))
        Assert.Equal(-1, printer.DemoText(0, 0, 36, 0, 40, 40, "hello"))
        Assert.Equal(0, printer.DemoText(0, 0, 35, 3, 40, 40, "hello"))
        ' Only the valid call reaches the file.
        Assert.Equal("^FO0,0^AZB,40,40^FDhello^FS" & vbLf, File.ReadAllText(label))
    End Sub
End Class
