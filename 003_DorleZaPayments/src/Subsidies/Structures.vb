Namespace Subsidies.Structures

    ''' <summary>
    ''' An original inwards receipt that a packrun's fruit was traced back to, with the plantings it held.
    ''' </summary>
    Public Class PackrunOriginalReceipt

        Public ReadOnly Property InwardsReceiptId As Integer
        Public ReadOnly Property Plantings As New List(Of PackrunOriginalPlanting)

        Public Sub New(ByVal inwardsReceiptId As Integer)
            Me.InwardsReceiptId = inwardsReceiptId
        End Sub

    End Class

    ''' <summary>
    ''' One planting and payment account of an original receipt, with the pack weight tipped from it.
    ''' </summary>
    Public Class PackrunOriginalPlanting

        Public Property PlantingId As Integer
        Public Property PaymentAccountId As Integer
        Public Property SupplierModuleId As Integer
        Public Property SupplierId As Integer
        Public Property WeightTipped As Decimal

    End Class

End Namespace
