' Carries the state of a paged, filterable debit note listing: the caller stores a query with
' SetData, sets Page and PageSize, then reads PaginatedList to get one page. The filter properties
' only hold values, and nothing here applies them to the stored query, so any filtering must
' already be in the query given to SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DebitNoteIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and is passed unchanged to each new PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of DebitNote)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _appUserId As Integer
    Private _debitTypeId As Integer
    Private _orderId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DebitNote))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DebitNote)
        Get
            ' A new list is built on every read; a Nothing Page becomes 0 through
            ' GetValueOrDefault, so a request without a page asks for page 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of DebitNote)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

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

    <DisplayName("App User")>
    Public Property AppUserId As Integer
        Get
            Return _appUserId
        End Get
        Set(value As Integer)
            _appUserId = value
        End Set
    End Property

    <DisplayName("Debit Type")>
    Public Property DebitTypeId As Integer
        Get
            Return _debitTypeId
        End Get
        Set(value As Integer)
            _debitTypeId = value
        End Set
    End Property

    <DisplayName("Order")>
    Public Property OrderId As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
        End Set
    End Property


End Class
