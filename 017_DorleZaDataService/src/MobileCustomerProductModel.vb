''' <summary>
''' Links a customer to a product with its price and sort order; ShowInQuickSearch starts True.
''' </summary>
<Serializable()>
Public Class MobileCustomerProductModel
    Inherits BaseMobileModel

    Public Property CustomerId As Integer
    Public Property ProductId As Integer
    Public Property ShowInQuickSearch As Boolean = True
    Public Property Price As Decimal
    Public Property SortOrder As Integer
End Class
