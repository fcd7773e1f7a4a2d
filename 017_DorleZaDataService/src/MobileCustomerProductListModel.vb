''' <summary>
''' Holds customer-product links with a Hash string; neither starts as Nothing.
''' </summary>
<Serializable()>
Public Class MobileCustomerProductListModel
    Public Property Hash As String = String.Empty
    Public Property MobileCustomerProductModels As New List(Of MobileCustomerProductModel)

End Class
