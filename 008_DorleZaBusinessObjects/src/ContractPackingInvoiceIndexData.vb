' Holds an index page's paging and filter values alongside a query of contract packing invoices,
' and builds a paged list from them. Call SetData before reading PaginatedList, which uses
' whatever query is stored at that moment. The filter properties are only stored here; nothing in
' this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ContractPackingInvoiceIndexData

#Region " Declarations "


    Private _queryableItems As IQueryable(Of ContractPackingInvoice)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunId As Integer
    Private _appUserId As Integer

#End Region


#Region " Properties "


    ''' <summary>
    ''' Replaces any earlier query and leaves the page and filter values as they are.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ContractPackingInvoice))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of ContractPackingInvoice)
        Get
            ' A new list is built on every read. A null Page becomes 0 through GetValueOrDefault,
            ' so no page chosen and page 0 make the same request.
            Return New PaginatedList(Of ContractPackingInvoice)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Packrun")> Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(ByVal value As Integer)
            _packrunId = value
        End Set
    End Property
    <DisplayName("App User")> Public Property AppUserId() As Integer
        Get
            Return _appUserId
        End Get
        Set(ByVal value As Integer)
            _appUserId = value
        End Set
    End Property


#End Region


End Class
