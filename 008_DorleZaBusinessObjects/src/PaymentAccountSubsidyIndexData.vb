' Holds a queryable set of PaymentAccountSubsidy records together with paging and filter values,
' and turns them into a page of results on request. SetData must supply the query before
' PaginatedList is read. PaginatedList combines that query with Page and PageSize. HideDeleted and
' the id values are only stored for the view; nothing in this class applies them to the query.
Imports System.ComponentModel, System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PaymentAccountSubsidyIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on as it is.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of PaymentAccountSubsidy)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _subsidyId, _paymentAccountId, _supplierId, _supplierModuleId, _plantingId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PaymentAccountSubsidy))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentAccountSubsidy)
        Get
            ' Each read builds a new PaginatedList. An unset Page becomes 0, so with Page Nothing
            ' and PageSize 20 the call is PaginatedList(items, 0, 20).
            Return New PaginatedList(Of PaymentAccountSubsidy)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable so that a page that was never given can be told apart from one that was.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' There is no range check here, and it stays 0 unless it is set.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes only give the label and the editor hint for the UI.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Like the ids below, it defaults to 0 when never set.
    ''' </summary>
    <DisplayName("Subsidy")>
    Public Property SubsidyId As Integer
        Get
            Return _subsidyId
        End Get
        Set(value As Integer)
            _subsidyId = value
        End Set
    End Property
    <DisplayName("Payment Account")>
    Public Property PaymentAccountId As Integer
        Get
            Return _paymentAccountId
        End Get
        Set(value As Integer)
            _paymentAccountId = value
        End Set
    End Property
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property

    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId As Integer
        Get
            Return _supplierModuleId
        End Get
        Set(value As Integer)
            _supplierModuleId = value
        End Set
    End Property

    <DisplayName("Planting")>
    Public Property PlantingId As Integer
        Get
            Return _plantingId
        End Get
        Set(value As Integer)
            _plantingId = value
        End Set
    End Property


End Class
