' Holds the paging and filter values for an index view of purchase-order handling-unit summaries,
' along with the query stored by SetData. Each read of PaginatedList builds a page from the query
' that SetData last stored, using the current Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PurchaseOrderHandlingUnitSummaryIndexData

#Region "Data Fields and Public Properties"
    ''' <summary>
    ''' Stored as given. This class does no filtering by HideDeleted, PurchaseOrderId or
    ''' HandlingUnitId.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PurchaseOrderHandlingUnitSummary)
    ''' <summary>
    ''' Nullable, so a page that was never set stays Nothing until PaginatedList reads it.
    ''' </summary>
    Private _page As System.Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _purchaseOrderId As Integer
    Private _handlingUnitId As Integer
#End Region
#Region "Constructors and Initialisation"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Public Functions"
    Public Sub SetData(queryableItems As IQueryable(Of PurchaseOrderHandlingUnitSummary))
        _queryableItems = queryableItems
    End Sub
#End Region
#Region "Public Display Properties"
    Public ReadOnly Property PaginatedList() As PaginatedList(Of PurchaseOrderHandlingUnitSummary)
        Get
            ' A new list is built on every read. A Nothing page becomes 0, so Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of PurchaseOrderHandlingUnitSummary)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page() As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As System.Nullable(Of Integer))
            _page = value
        End Set
    End Property
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName supplies the label, and UIHint names the editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Purchase Order")>
    Public Property PurchaseOrderId As Integer
        Get
            Return _purchaseOrderId
        End Get
        Set(value As Integer)
            _purchaseOrderId = value
        End Set
    End Property
    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer
        Get
            Return _handlingUnitId
        End Get
        Set(value As Integer)
            _handlingUnitId = value
        End Set
    End Property
#End Region
End Class
