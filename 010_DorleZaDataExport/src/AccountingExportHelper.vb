Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public NotInheritable Class AccountingExportHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' GST of one export line: its Amount at the rate in force on its InvoiceDate. The GST mode
    ''' decides which flag taxes the line: none, every line, GSTApplicable (Customer) or
    ''' GSTApplicableProduct (Product).
    ''' </summary>
    Public Shared Function CalculateGst(ByVal sysArgs As ISystemArguments, ByVal gstMode As GSTModeHelper.GSTMode, ByVal invoiceType As BusinessObjects.Util.InvoiceType, ByVal row As DataRow) As Decimal
        If gstMode = GSTModeHelper.GSTMode.None Then Return 0
        If gstMode = GSTModeHelper.GSTMode.Customer AndAlso Not CBool(row("GSTApplicable")) Then Return 0
        If gstMode = GSTModeHelper.GSTMode.Product AndAlso Not CBool(row("GSTApplicableProduct")) Then Return 0

        Return CDec(row("Amount")) * GSTRate.GetGSTRate(CDate(row("InvoiceDate")), sysArgs) / 100
    End Function

End Class
