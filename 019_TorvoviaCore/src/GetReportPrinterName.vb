''' <summary>
''' Returns the report printer name by reading ReportPrinterNameBase from a new
''' BaseComputerRegistryWrapper on each call.
''' </summary>
Public Class GetReportPrinterName
    Implements Interfaces.IGetReportPrinterName
    Public Function ReportPrinterName() As String Implements Interfaces.IGetReportPrinterName.ReportPrinterName
        Return New RegistryWrappers.BaseComputerRegistryWrapper().ReportPrinterNameBase
    End Function
End Class
