''' <summary>
''' Defines property-only data shapes for product inventory, packaging consumption, purchase order
''' and invoice documents, each a header class that holds a list of line classes. None of them has
''' constructors or logic, so every list property is Nothing until a caller assigns it.
''' </summary>
Class ProductInventoryPayload
    Property templateName As String
    Property batchName As String
    Property journalLines As List(Of ProductInventoryPayloadLine)
End Class

''' <summary>
''' Here the line number is an Integer, while the other line classes keep theirs as a String.
''' </summary>
Public Class ProductInventoryPayloadLine
    Property lineNumber As Integer
    Property accountType As String
    Property accountNumber As String
    ''' <summary>
    ''' The posting date is kept as a string, and nothing here checks or enforces its format.
    ''' </summary>
    Property postingDate As String
    Property documentNumber As String
    Property externalDocumentNumber As String
    ''' <summary>
    ''' Because the amount is a Decimal, values keep exact base-ten precision instead of binary
    ''' floating-point rounding.
    ''' </summary>
    Property amount As Decimal
    Property description As String
    Property recurringMethod As String
    Property recurringFrequency As String
    Property comment As String
    Property dimensions As List(Of Dimension)
End Class

Class PackagingConsumptionPayload
    Property templateName As String
    Property batchName As String
    ''' <summary>
    ''' The lines sit under itemjournalLines, unlike journalLines in the inventory header.
    ''' </summary>
    Property itemjournalLines As List(Of PackagingConsumptionPayloadLine)
End Class

Class PackagingConsumptionPayloadLine
    Property lineNo As String
    Property documentNo As String
    Property postingDate As String
    Property itemNo As String
    Property description As String
    Property locationCode As String
    Property binCode As String
    Property entryType As String
    Property quantity As Decimal
    Property unitCost As Decimal
    Property externalDocumentNo As String
    Property dimensions As List(Of Dimension)
    ''' <summary>
    ''' Holds lot-level quantities for each line; nothing here checks that their qtyBase values add
    ''' up to the line quantity.
    ''' </summary>
    Property tracking As List(Of PackagingConsumptionTracking)
End Class
Class PackagingConsumptionTracking
    Property lotNo As String
    Property qtyBase As Decimal
End Class


Class PurchaseOrderPayload
    Property numberSeries As String
    Property documentNumber As String
    Property vendorInvoiceNumber As String
    Property documentType As String
    Property buyFromVendorNumber As String
    Property documentDate As String
    Property postingDate As String
    Property buyFromVendorName As String
    Property currencyCode As String
    Property locationCode As String
    Property unitOfMeasureCode As String
    ''' <summary>
    ''' Header-level dimensions sit alongside the per-line dimensions, and both use the same
    ''' Dimension type.
    ''' </summary>
    Property dimensions As List(Of Dimension)
    Property purchaseLines As List(Of PurchaseOrderPayloadLine)
End Class

Class PurchaseOrderPayloadLine
    Property lineNumber As String
    Property type As String
    Property number As String
    Property description As String
    Property directUnitCost As Decimal
    Property quantity As Decimal
    Property unitOfMeasureCode As String
    Property dimensions As List(Of Dimension)
End Class
Class InvoicePayload
    Property numberSeries As String
    Property documentType As String
    Property documentNumber As String
    Property sellToCustomerNumber As String
    Property orderDate As String
    Property documentDate As String
    Property postingDate As String
    Property externalDocumentNumber As String
    Property salesPersonCode As String
    Property currencyCode As String
    Property locationCode As String
    ''' <summary>
    ''' The bill-to customer is a separate string from the sell-to customer, and nothing here
    ''' requires the two to match.
    ''' </summary>
    Property billToCustomerNumber As String
    Property dimensions As List(Of Dimension)
    Property salesLines As List(Of InvoicePayloadLine)
End Class

Class InvoicePayloadLine
    Property lineNumber As String
    Property type As String
    Property number As String
    Property description As String
    ''' <summary>
    ''' No line total is computed or stored, so callers must multiply unitPrice by quantity
    ''' themselves.
    ''' </summary>
    Property unitPrice As Decimal
    Property quantity As Decimal
    Property unitOfMeasureCode As String
    Property dimensions As List(Of Dimension)
End Class
