' Carries the paging settings and filter choices for a product recall list, together with a query
' of recalls handed in from outside. Callers call SetData first, then read PaginatedList, which
' pages that query with the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductRecallIndexData

#Region "Private Variables"
Private _queryableItems As IQueryable(Of ProductRecall)
Private _page As Nullable(Of Integer)
Private _pageSize As Integer
Private _hideDeleted As Boolean
Private _productIssueLineId As Integer
Private _inwardsReceiptId As Integer
Private _productId As Integer
Private _palletTypeId As Integer
#End Region
#Region "Constructors"
Public Sub New()
End Sub
#End Region
#Region "Public Methods"
''' <summary>
''' The query is stored as given, not run or copied. A second call replaces the earlier query.
''' </summary>
Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductRecall))
    _queryableItems = queryableItems
End Sub
#End Region
#Region "Public Properties"
Public ReadOnly Property PaginatedList As PaginatedList(Of ProductRecall)
    Get
        ' A new list is built on every read from the current query, Page and PageSize. An unset
        ' Page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 20 gives
        ' PaginatedList(query, 0, 20).
        Return New PaginatedList(Of ProductRecall)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
End Property

Public Property Page As Nullable(Of Integer)
    Get
        Return _page
    End Get
    Set(value As Nullable(Of Integer))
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
''' HideDeleted and the four id filters below are only held here. This class applies none of them to
''' the query.
''' </summary>
<DisplayName("Hide Deleted")>
<UIHint("CheckBox")>
Public Property HideDeleted As Boolean
    Get
        Return _hideDeleted
    End Get
    Set(value As Boolean)
        _hideDeleted = value
    End Set
End Property

<DisplayName("Product Issue Line")>
Public Property ProductIssueLineId As Integer
    Get
        Return _productIssueLineId
    End Get
    Set(value As Integer)
        _productIssueLineId = value
    End Set
End Property

<DisplayName("Inwards Receipt")>
Public Property InwardsReceiptId As Integer
    Get
        Return _inwardsReceiptId
    End Get
    Set(value As Integer)
        _inwardsReceiptId = value
    End Set
End Property

<DisplayName("Product")>
Public Property ProductId As Integer
    Get
        Return _productId
    End Get
    Set(value As Integer)
        _productId = value
    End Set
End Property

<DisplayName("Pallet Type")>
Public Property PalletTypeId As Integer
    Get
        Return _palletTypeId
    End Get
    Set(value As Integer)
        _palletTypeId = value
    End Set
End Property

#End Region
End Class
