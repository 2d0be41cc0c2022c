Namespace Printer
''' <summary>
''' The state object that each DemoPrinter holds beside its native handle.
''' </summary>
Public Class PrinterState
End Class
End Namespace
