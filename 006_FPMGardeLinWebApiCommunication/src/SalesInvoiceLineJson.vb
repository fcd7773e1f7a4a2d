''' <summary>
''' Sales invoice line holding product, quantity, unit price, currency and exchange rate.
''' </summary>
Public Class SalesInvoiceLineJson
    Public Property Product As ProductJson
    Public Property Quantity As Decimal
    Public Property PricePerUnit As Decimal
    Public Property CurrencyCode As String
    Public Property ExchangeRate As Decimal
End Class
