''' <summary>
''' Only the Despatch view index maps to a view in DalnonexEdiExporter; the other values export nothing.
''' </summary>
Public Class FreightEdiExportArgs

    Public despatchID As Integer
    Public receiptID As Integer
    Public StartDate As DateTime = Torvovia.Interfaces.Constants.EmptyDateValue
    Public EndDate As DateTime = Torvovia.Interfaces.Constants.EmptyDateValue
    Public ExportDespatches As Boolean
    Public ExportReceipts As Boolean
    Public OnlyUnexported As Boolean
    Public errmsg As String = ""

    Enum ViewIndex
        InwardsReceipt
        Despatch
        InwardsReceiptAndDespatch
    End Enum

End Class
