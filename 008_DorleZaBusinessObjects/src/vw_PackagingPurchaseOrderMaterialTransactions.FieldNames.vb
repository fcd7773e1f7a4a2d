' Holds the view's column names as string constants, a ready SELECT over all eleven columns, and
' the same names as an array, so filters and queries share one spelling of each column.
Partial Public Class vw_PackagingPurchaseOrderMaterialTransactions

    Public Class FieldNames

        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        ''' <summary>
        ''' Column names with spaces, such as this one, differ from the matching property name and
        ''' must be bracketed in SQL, as OpenRecordSelect does.
        ''' </summary>
        Public Const TransactionDate As String = "Transaction Date"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const PackagingReceiptNumber As String = "Packaging Receipt Number"
        Public Const AppUser As String = "App User"
        Public Const Facility As String = "Facility"
        Public Const AdjustedAvailableStock As String = "Adjusted Available Stock"
        Public Const Rate As String = "Rate"
        Public Const Total As String = "Total"

        Public Const OpenRecordSelect As String = "SELECT  PackagingPurchaseOrderId, " & _
         "PackagingMaterialId, " & _
         "PackagingMaterialInventoryId, " & _
         "[Transaction Date], " & _
         "PackagingMaterialDescription, " & _
         "[Packaging Receipt Number], " & _
         "[App User], " & _
         "Facility, " & _
         "[Adjusted Available Stock], " & _
         "Rate, " & _
         "Total " & _
"FROM dbo.vw_PackagingPurchaseOrderMaterialTransactions"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as OpenRecordSelect and
        ''' ListAsDataTableColumnIndex, so index 9 is Rate; the qualified Facility entry resolves to
        ''' the same constant as the others.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
        PackagingPurchaseOrderId, _
PackagingMaterialId, _
PackagingMaterialInventoryId, _
TransactionDate, _
PackagingMaterialDescription, _
PackagingReceiptNumber, _
AppUser, _
vw_PackagingPurchaseOrderMaterialTransactions.FieldNames.Facility, _
AdjustedAvailableStock, _
Rate, _
Total _
}
        End Function
    End Class

End Class
