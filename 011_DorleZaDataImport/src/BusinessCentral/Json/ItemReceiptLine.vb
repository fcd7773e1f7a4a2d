' Holds one item receipt line deserialized from Business Central JSON, with fields matched to
' properties by name. Quantities and costs are Decimal to keep amounts exact, while receiptDate
' stays a String, so any date parsing is left to callers.
Namespace BusinessCentral.Json
Public Class ItemReceiptLine

    Public Property id As String
    Public Property documentNumber As String
    Public Property entryNo As Integer
    Public Property number As String
    Public Property description As String
    Public Property locationCode As String
    Public Property binCode As String
    Public Property unitOfMeasureCode As String
    Public Property unitCost As Decimal
    Public Property quantity As Decimal
    Public Property qtyPerUnitOfMeasure As Decimal
    Public Property vendorNo As String
    Public Property lotNo As String
    Public Property receiptDate As String
    Public Property itemCategoryCode As String

End Class
End Namespace
