''' <summary>
''' Supplies a printer name as a string for reports.
''' </summary>
Public Interface IGetReportPrinterName

  Function ReportPrinterName() As String

End Interface
