' Holds the connection details and printer type for one label printer.
Namespace LabelPrinting
Public Class LabelPrinterSettings

    Public Property EvdaNiaId As String
    Public Property IpAddress As String
    Public Property PortNumber As Integer
    Public Property PrinterType As PrinterType.PrinterTypeIndex
End Class
End Namespace
