' Wraps the native label-printer functions exported by ZPL_SDK.dll and exposes each one as a
' public instance method that supplies a stored printer handle. The private Shared declarations
' bind each entry point with StdCall and ANSI marshaling. Every public Demo method forwards its
' arguments unchanged and returns the native Int32 status as-is. The only state the methods share
' is the printer field: DemoPrinterCreator fills it and every other wrapper reads it, so creation
' must come first. The names pair up as create/destroy, open/close and start/end format, but the
' class enforces none of that order beyond DemoPortOpen's check for an empty handle.
Imports System.Runtime.InteropServices

Namespace Printer
Public Class DemoPrinter

    ''' <summary>
    ''' Loaded by file name through the normal DLL search on the first call to any declared
    ''' function, not when the class is constructed, so a missing library shows up as a
    ''' DllNotFoundException from whichever wrapper runs first.
    ''' </summary>
    Public Const DLLDIR As String = "ZPL_SDK.dll"
    ''' <summary>
    ''' Every declaration uses this value, so each String argument is converted to a single-byte
    ''' string in the current ANSI code page and each Char goes across as one byte. Characters
    ''' outside that code page do not reach the native side unchanged.
    ''' </summary>
    Public Const charSet As CharSet = CharSet.Ansi
    ''' <summary>
    ''' ByRef lets the native function write the new handle straight into the caller's variable;
    ''' DemoPrinterCreator passes the printer field here, and that is the only place the field is
    ''' assigned.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="PrinterCreator", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function PrinterCreator(ByRef printer As IntPtr, model As String) As Int32
    End Function

    <DllImport(DLLDIR, EntryPoint:="PrinterCreatorS", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function PrinterCreatorS(model As String) As Point
    End Function
    ''' <summary>
    ''' Takes the handle by value, so the native side cannot clear the caller's copy; the printer
    ''' field keeps its old value after this returns.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="PrinterDestroy", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function PrinterDestroy(printer As IntPtr) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="PortOpen", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function PortOpen(printer As IntPtr, ioSetting As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="PortClose", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function PortClose(printer As IntPtr) As Int32
    End Function
    ''' <summary>
    ''' The byte array is passed as a pointer with no length attached, so writeNum is the only size
    ''' the native side sees and must not exceed data.Length.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="WriteData", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function WriteData(printer As IntPtr, data As Byte(), writeNum As Int32) As Int32
    End Function
    ''' <summary>
    ''' Byte arrays are blittable and pinned during the call, so bytes the native side writes into
    ''' data are visible to the caller afterwards. preadedNum comes back ByRef with the count
    ''' actually read, which can be smaller than readNum.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="ReadData", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ReadData(printer As IntPtr, data As Byte(), readNum As Int32, ByRef preadedNum As Int32) As Int32
    End Function
    ''' <summary>
    ''' Combines a write and a read in one call; the same pointer-without-length rule applies to
    ''' both buffers, with writeNum and readNum bounding each.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="DirectIO", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function DirectIO(printer As IntPtr, writeData As Byte(), writeNum As Int32, readData As Byte(), readNum As Int32, ByRef preadedNum As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_StartFormat", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_StartFormat(printer As IntPtr) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_EndFormat", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_EndFormat(printer As IntPtr) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetChangeFontEncoding", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetChangeFontEncoding(printer As IntPtr, encodetype As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_Text", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_Text(printer As IntPtr, xPos As Int32, yPos As Int32, fontNum As Int32, orientation As Int32, fontWidth As Int32, fontHeight As Int32, text As String) As Int32
    End Function
    ''' <summary>
    ''' The three Char parameters are single ANSI bytes under the charSet setting; the wrapper
    ''' passes whatever characters the caller gives without checking them.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="ZPL_BarCode39", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_BarCode39(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, digit As Char, text As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_Pdf417", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_Pdf417(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, securityLevel As Int32, column As Int32, rows As Int32, truncate As Char, text As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_CodeEan8", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_CodeEan8(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, text As String) As Int32
    End Function

    <DllImport(DLLDIR, EntryPoint:="ZPL_QRCode", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_QRCode(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, model As Int32, dpi As Int32, eccLevel As Char, maskMode As Int32, text As String) As Int32
    End Function

    <DllImport(DLLDIR, EntryPoint:="ZPL_UpcExtensions", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_UpcExtensions(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, text As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_UpcaBarcode", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_UpcaBarcode(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, digit As Char, text As String) As Int32
    End Function

    <DllImport(DLLDIR, EntryPoint:="ZPL_GraphicBox", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_GraphicBox(printer As IntPtr, xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32, rounding As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_GraphicCircle", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_GraphicCircle(printer As IntPtr, xPos As Int32, yPos As Int32, diameter As Int32, thickness As Int32) As Int32
    End Function

    <DllImport(DLLDIR, EntryPoint:="ZPL_GraphicDiagonalLine", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_GraphicDiagonalLine(printer As IntPtr, xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32, orientation As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_GraphicEllipse", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_GraphicEllipse(printer As IntPtr, xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_PrintImage", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_PrintImage(printer As IntPtr, xPos As Int32, yPos As Int32, imgName As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_GraphicSymbol", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_GraphicSymbol(printer As IntPtr, xPos As Int32, yPos As Int32, orientation As Int32, width As Int32, height As Int32, type As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetDiagnosticsMode", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetDiagnosticsMode(printer As IntPtr, isEnable As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetPrintOrientation", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetPrintOrientation(printer As IntPtr, orientation As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetPrintRate", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetPrintRate(printer As IntPtr, printSpeed As Int32, slewSpeed As Int32, backfeedSpeed As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetPrintDarkness", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetPrintDarkness(printer As IntPtr, darkness As Int32) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_PrintConfigurationLabel", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_PrintConfigurationLabel(printer As IntPtr) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetPrintMode", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetPrintMode(printer As IntPtr, mode As Char, prePeelSelect As Char) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_SetPrintQuantity", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_SetPrintQuantity(printer As IntPtr, totalQuantity As Int32, pauseAndCutValue As Int32, replicatesOfEachSerialNumber As Int32, overridePauseCount As Char) As Int32
    End Function
    ''' <summary>
    ''' format is a single ANSI byte, and begin, size and memoryBlock are plain integers forwarded
    ''' unchanged.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="ZPL_RfidWrite", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_RfidWrite(printer As IntPtr, format As Char, ByVal begin As Int32, size As Int32, memoryBlock As Int32, text As String) As Int32
    End Function
    ''' <summary>
    ''' headText and tailText are Strings passed by value with ANSI marshaling, which sends a
    ''' converted copy, so nothing the native side writes into them comes back. Only the Int32
    ''' status is returned to managed code.
    ''' </summary>
    <DllImport(DLLDIR, EntryPoint:="ZPL_RfidRead", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_RfidRead(printer As IntPtr, format As Char, ByVal begin As Int32, size As Int32, memoryBlock As Int32, headText As String, tailText As String) As Int32
    End Function
    <DllImport(DLLDIR, EntryPoint:="ZPL_RfidCalibration", CharSet:=charSet, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ZPL_RfidCalibration(printer As IntPtr) As Int32
    End Function

    ''' <summary>
    ''' Native handle shared by every wrapper below. It starts as IntPtr.Zero and is set only
    ''' through DemoPrinterCreator, so each DemoPrinter instance drives its own printer.
    ''' </summary>
    Dim printer As IntPtr
    Dim E_SUCCESS As Int32 = 0
    Dim E_INVALID_PARAMETER As Int32 = -1
    Dim state As PrinterState = New PrinterState()
    ''' <summary>
    ''' Updated only by DemoPortOpen; the other wrappers return their status directly without
    ''' storing it.
    ''' </summary>
    Dim result As Int32 = 0
    ''' <summary>
    ''' Passes the printer field ByRef, so a successful native call replaces the handle held by this
    ''' instance. Calling it twice overwrites the earlier handle without destroying it.
    ''' </summary>
    Public Function DemoPrinterCreator(name As String) As Int32
        Return PrinterCreator(printer, name)
    End Function
    ''' <summary>
    ''' Checks for an empty handle before calling native code. If DemoPrinterCreator never produced
    ''' one, it returns -6 without touching the port. Otherwise it keeps the native status in result
    ''' and returns it.
    ''' </summary>
    Public Function DemoPortOpen(uri As String) As Int32
        If Not printer = IntPtr.Zero Then
            result = PortOpen(printer, uri)
            Return result
        End If
        Return -6
    End Function
    ''' <summary>
    ''' Releases the handle on the native side, but the printer field is not reset to IntPtr.Zero.
    ''' DemoPortOpen's zero check therefore only catches a printer that was never created.
    ''' </summary>
    Public Function DemoPrinterDestroy() As Int32
        Return PrinterDestroy(printer)
    End Function
    ''' <summary>
    ''' Unlike DemoPortOpen, this and the wrappers below call native code even when printer is still
    ''' IntPtr.Zero, and return whatever status the library reports.
    ''' </summary>
    Public Function DemoPortClose() As Int32
        Return PortClose(printer)
    End Function
    ''' <summary>
    ''' Sends the first writeNum bytes of data. For example, a 10-byte array with writeNum 4 sends
    ''' only the first four bytes.
    ''' </summary>
    Public Function DemoWriteData(data As Byte(), writeNum As Int32) As Int32
        Return WriteData(printer, data, writeNum)
    End Function
    ''' <summary>
    ''' The caller supplies the buffer, and readNum should be at most data.Length. After the call
    ''' preadedNum holds how many of those bytes were filled.
    ''' </summary>
    Public Function DemoReadData(data As Byte(), readNum As Int32, ByRef preadedNum As Int32) As Int32
        Return ReadData(printer, data, readNum, preadedNum)
    End Function
    ''' <summary>
    ''' Forwards both buffers and sizes to the native combined write-then-read call. preadedNum is
    ''' ByRef, so the read count flows back to the caller.
    ''' </summary>
    Public Function DemoDirectIO(writeData As Byte(), writeNum As IntPtr, readData As Byte(), readNum As IntPtr, ByRef preadedNum As IntPtr) As Int32
        Return DirectIO(printer, writeData, writeNum, readData, readNum, preadedNum)
    End Function
    ''' <summary>
    ''' No field records whether a format is open, so pairing this with DemoEndFormat and placing
    ''' element calls between them is left to the caller.
    ''' </summary>
    Public Function DemoStartFormat() As Int32
        Return ZPL_StartFormat(printer)
    End Function
    Public Function DemoEndFormat() As Int32
        Return ZPL_EndFormat(printer)
    End Function
    ''' <summary>
    ''' encodetype is forwarded as a raw integer; no enumeration or range check sits between the
    ''' caller and the native call.
    ''' </summary>
    Public Function DemoSetChangeFontEncoding(encodetype As Int32) As Int32
        Return ZPL_SetChangeFontEncoding(printer, encodetype)
    End Function
    ''' <summary>
    ''' Positions, font number, orientation and sizes pass through unchanged, and text is converted
    ''' to ANSI bytes before the call.
    ''' </summary>
    Public Function DemoText(xPos As Int32, yPos As Int32, fontNum As Int32, orientation As Int32, fontWidth As Int32, fontHeight As Int32, text As String) As Int32
        Return ZPL_Text(printer, xPos, yPos, fontNum, orientation, fontWidth, fontHeight, text)
    End Function
    ''' <summary>
    ''' line, lineAboveCode and digit each travel as one ANSI byte, and text is the data to encode,
    ''' sent as an ANSI string.
    ''' </summary>
    Public Function DemoBarCode39(xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, digit As Char, text As String) As Int32
        Return ZPL_BarCode39(printer, xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, digit, text)
    End Function

    ''' <summary>
    ''' securityLevel, column and rows are forwarded as given; truncate is a single ANSI byte.
    ''' </summary>
    Public Function DemoPdf417(xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, securityLevel As Int32, column As Int32, rows As Int32, truncate As Char, text As String) As Int32
        Return ZPL_Pdf417(printer, xPos, yPos, orientation, moduleWidth, codeHeight, securityLevel, column, rows, truncate, text)
    End Function
    ''' <summary>
    ''' Same parameter layout as DemoBarCode39 but without the digit flag.
    ''' </summary>
    Public Function DemoCodeEan8(xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, text As String) As Int32
        Return ZPL_CodeEan8(printer, xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, text)
    End Function

    ''' <summary>
    ''' eccLevel is a single ANSI byte, and model, dpi and maskMode are plain integers passed
    ''' through unchanged.
    ''' </summary>
    Public Function DemoQRCode(xPos As Int32, yPos As Int32, orientation As Int32, model As Int32, dpi As Int32, eccLevel As Char, maskMode As Int32, text As String) As Int32
        Return ZPL_QRCode(printer, xPos, yPos, orientation, model, dpi, eccLevel, maskMode, text)
    End Function
    ''' <summary>
    ''' Same parameter shape as DemoCodeEan8; only the native entry point differs.
    ''' </summary>
    Public Function DemoUpcExtensions(xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, text As String) As Int32
        Return ZPL_UpcExtensions(printer, xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, text)
    End Function
    ''' <summary>
    ''' Same parameter shape as DemoBarCode39, including the digit flag, and routed to the UPC-A
    ''' entry point.
    ''' </summary>
    Public Function DemoUpcaBarcode(xPos As Int32, yPos As Int32, orientation As Int32, moduleWidth As Int32, codeHeight As Int32, line As Char, lineAboveCode As Char, digit As Char, text As String) As Int32
        Return ZPL_UpcaBarcode(printer, xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, digit, text)
    End Function


    ''' <summary>
    ''' All six geometry values go to the native side untouched. A caller passing 0 or negative
    ''' sizes gets whatever status the library returns, not a managed exception.
    ''' </summary>
    Public Function DemoGraphicBox(xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32, rounding As Int32) As Int32
        Return ZPL_GraphicBox(printer, xPos, yPos, width, height, thickness, rounding)
    End Function
    ''' <summary>
    ''' Takes one diameter instead of a width and height pair, so this shape is always drawn with
    ''' equal extents.
    ''' </summary>
    Public Function DemoGraphicCircle(xPos As Int32, yPos As Int32, diameter As Int32, thickness As Int32) As Int32
        Return ZPL_GraphicCircle(printer, xPos, yPos, diameter, thickness)
    End Function

    ''' <summary>
    ''' orientation is the last argument here, after thickness, unlike the element wrappers where it
    ''' follows the position.
    ''' </summary>
    Public Function DemoGraphicDiagonalLine(xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32, orientation As Int32) As Int32
        Return ZPL_GraphicDiagonalLine(printer, xPos, yPos, width, height, thickness, orientation)
    End Function
    ''' <summary>
    ''' Same argument order as DemoGraphicBox minus the rounding value.
    ''' </summary>
    Public Function DemoGraphicEllipse(xPos As Int32, yPos As Int32, width As Int32, height As Int32, thickness As Int32) As Int32
        Return ZPL_GraphicEllipse(printer, xPos, yPos, width, height, thickness)
    End Function
    ''' <summary>
    ''' imgName is sent as an ANSI string, and this class does no lookup or existence check of its
    ''' own.
    ''' </summary>
    Public Function DemoPrintImage(xPos As Int32, yPos As Int32, imgName As String) As Int32
        Return ZPL_PrintImage(printer, xPos, yPos, imgName)
    End Function
    ''' <summary>
    ''' type is a String rather than a Char, so it is marshaled as an ANSI string pointer.
    ''' </summary>
    Public Function DemoGraphicSymbol(xPos As Int32, yPos As Int32, orientation As Int32, width As Int32, height As Int32, type As String) As Int32
        Return ZPL_GraphicSymbol(printer, xPos, yPos, orientation, width, height, type)
    End Function

    ''' <summary>
    ''' isEnable is an Int32 flag forwarded as-is, and any nonzero value reaches the native side
    ''' unchanged.
    ''' </summary>
    Public Function DemoSetDiagnosticsMode(isEnable As Int32) As Int32
        Return ZPL_SetDiagnosticsMode(printer, isEnable)
    End Function
    Public Function DemoSetPrintOrientation(orientation As Int32) As Int32
        Return ZPL_SetPrintOrientation(printer, orientation)
    End Function
    ''' <summary>
    ''' Three speeds go out in one call, so all three must be supplied even when only one is meant
    ''' to change.
    ''' </summary>
    Public Function DemoSetPrintRate(printSpeed As Int32, slewSpeed As Int32, backfeedSpeed As Int32) As Int32
        Return ZPL_SetPrintRate(printer, printSpeed, slewSpeed, backfeedSpeed)
    End Function
    Public Function DemoSetPrintDarkness(darkness As Int32) As Int32
        Return ZPL_SetPrintDarkness(printer, darkness)
    End Function
    ''' <summary>
    ''' Takes only the handle, so it has no label content of its own to assemble.
    ''' </summary>
    Public Function DemoPrintConfigurationLabel() As Int32
        Return ZPL_PrintConfigurationLabel(printer)
    End Function
    ''' <summary>
    ''' Both arguments are single ANSI characters.
    ''' </summary>
    Public Function DemoSetPrintMode(mode As Char, prePeelSelect As Char) As Int32
        Return ZPL_SetPrintMode(printer, mode, prePeelSelect)
    End Function
    ''' <summary>
    ''' Three counts are forwarded as integers and overridePauseCount as one ANSI byte.
    ''' </summary>
    Public Function DemoSetPrintQuantity(totalQuantity As Int32, pauseAndCutValue As Int32, replicatesOfEachSerialNumber As Int32, overridePauseCount As Char) As Int32
        Return ZPL_SetPrintQuantity(printer, totalQuantity, pauseAndCutValue, replicatesOfEachSerialNumber, overridePauseCount)
    End Function

    ''' <summary>
    ''' text is converted to ANSI before the call. begin, size and memoryBlock are forwarded without
    ''' any bounds check against each other.
    ''' </summary>
    Public Function DemoRfidWrite(format As Char, begin As Int32, size As Int32, memoryBlock As Int32, text As String) As Int32
        Return ZPL_RfidWrite(printer, format, begin, size, memoryBlock, text)
    End Function

    ''' <summary>
    ''' Only the returned status reaches the caller; because the two strings are passed by value,
    ''' any data read is not returned through them.
    ''' </summary>
    Public Function DemoRfidRead(format As Char, begin As Int32, size As Int32, memoryBlock As Int32, headText As String, tailText As String) As Int32
        Return ZPL_RfidRead(printer, format, begin, size, memoryBlock, headText, tailText)
    End Function

    ''' <summary>
    ''' Takes only the handle, like DemoPrintConfigurationLabel, and returns the native status
    ''' directly.
    ''' </summary>
    Public Function DemoRfidCalibration() As Int32
        Return ZPL_RfidCalibration(printer)
    End Function
End Class
End Namespace
