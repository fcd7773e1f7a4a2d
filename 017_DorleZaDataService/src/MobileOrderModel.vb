''' <summary>
''' Order header for mobile transfer with customer, dates, status and references. OrderLines has no
''' initializer, so it stays Nothing until assigned, unlike the inherited ValidationErrors list.
''' </summary>
<Serializable()>
Public Class MobileOrderModel
    Inherits BaseMobileModel

    Public Property OrderNumber As String
    Public Property CustomerId As Integer

    Public Property OrderDate As Date
    Public Property RequiredDate As Date
    Public Property Status As String
    Public Property PurchaseOrderNumber As String
    Public Property Comment As String
    Public Property SyncGuid As Guid

    Public Property OrderLines As List(Of MobileOrderLineModel)
End Class
