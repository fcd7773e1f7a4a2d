''' <summary>
''' An invoice of the application. InvoiceType gives the stored InvoiceTypeId values (the TypeId of
''' the accounting export data).
''' </summary>
Public Interface IInvoice

  Enum InvoiceType As Integer
    Sales = 1
    CreditNote = 2
    DebitNote = 9
  End Enum

End Interface
