' Drives a printer demo from one button click: it creates a printer object for model "HD100",
' opens its USB port and, if both calls return zero, sends a sequence of label commands. The
' commands run in a fixed order: format start, print settings, image and barcodes, text, graphics,
' RFID write and read, then format end. The port is closed and the printer object destroyed last.
' If either setup step returns a nonzero code, the form shows a message and closes itself.
Imports VB_ZPL.Printer
Public Class ZPL_Demo
    Private printer As New DemoPrinter()
    ''' <summary>
    ''' Holds the status of the latest printer call. Only the creator and port-open results steer
    ''' the flow; each later call simply overwrites it.
    ''' </summary>
    Private iResult As Integer = 0
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        iResult = printer.DemoPrinterCreator("HD100")
        If 0 = iResult Then
            iResult = printer.DemoPortOpen("USB")
            If 0 = iResult Then
                ' PrinterInitialisation

                iResult = printer.DemoStartFormat()

                ' Mode, quantity, darkness and orientation are set after the format start and
                ' before any content is placed.
                iResult = printer.DemoSetPrintMode("T"c, "N"c)
                iResult = printer.DemoSetPrintQuantity(1, 0, 1, "N"c)
                iResult = printer.DemoSetPrintDarkness(20)
                iResult = printer.DemoSetPrintOrientation(0)

                ' PrintBarcode
                iResult = printer.DemoPrintImage(100, 100, "D:\1.bmp")
                ' Most elements share x=100 and step down in y (250, 400, 500 …), so each one
                ' lands in its own row.
                iResult = printer.DemoPdf417(100, 250, 0, 2, 20, 2, 5, 5, "N"c, "0010101101")

                iResult = printer.DemoBarCode39(100, 400, 0, 3, 50, "Y"c, "Y"c, "Y"c, "0123456")
                iResult = printer.DemoCodeEan8(100, 500, 0, 3, 60, "Y"c, "Y"c, "90381010")
                iResult = printer.DemoUpcaBarcode(100, 600, 0, 3, 50, "Y"c, "Y"c, "N"c, "47631664454")
                iResult = printer.DemoUpcExtensions(100, 700, 0, 3, 50, "Y"c, "Y"c, "01234")
                iResult = printer.DemoQRCode(100, 800, 0, 1, 3, "M"c, 7, "1000000001")

                ' PrintText
                iResult = printer.DemoSetChangeFontEncoding(14)
                ' The three text calls share y=900 and step x by 200 under the font encoding set
                ' just before them.
                iResult = printer.DemoText(100, 900, 16, 0, 40, 40, "你好")
                iResult = printer.DemoText(300, 900, 16, 0, 40, 40, "hello")
                iResult = printer.DemoText(500, 900, 16, 0, 40, 40, "こんにちは")

                ' PrintGraphic
                iResult = printer.DemoGraphicCircle(100, 1000, 150, 5)
                iResult = printer.DemoGraphicEllipse(300, 1000, 150, 100, 10)
                iResult = printer.DemoGraphicDiagonalLine(500, 1000, 82, 50, 50, 20)
                iResult = printer.DemoGraphicBox(100, 1200, 100, 100, 60, 3)
                iResult = printer.DemoGraphicSymbol(300, 1200, 0, 200, 200, "A")

                ' RFID
                iResult = printer.DemoRfidWrite("H"c, 2, 4, 1, "12345678")
                iResult = printer.DemoRfidRead("H"c, 2, 4, 1, "", "")

                ' Close
                iResult = printer.DemoEndFormat()
                ' The port is closed only after the format is ended, and the printer object is
                ' destroyed as the final call.
                iResult = printer.DemoPortClose()
                iResult = printer.DemoPrinterDestroy()
            Else
                ' Only this branch destroys the object before closing, because creation succeeded
                ' here. The outer branch closes without destroying, since creation returned
                ' nonzero.
                iResult = printer.DemoPrinterDestroy()
                MessageBox.Show("Usb Device not found.")
                Me.Close()
            End If
        Else
            MessageBox.Show("Printer Device not found.")
            Me.Close()
        End If
    End Sub
End Class
