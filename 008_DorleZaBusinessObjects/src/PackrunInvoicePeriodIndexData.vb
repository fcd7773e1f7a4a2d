' Holds a query of packrun invoice periods together with paging and hide-deleted settings for an
' index view. SetData should be called before PaginatedList is read, because each read builds a
' page from the stored query, the page number and the page size.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunInvoicePeriodIndexData
    Private _queryableItems As IQueryable(Of PackrunInvoicePeriod)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Only keeps the query reference, so later reads of PaginatedList page whatever this query
    ''' yields.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackrunInvoicePeriod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunInvoicePeriod)
        Get
            ' A new list is built on every read, and a null Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of PackrunInvoicePeriod)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' These attributes give the label and ask for a checkbox editor when the property is shown
    ''' through display or editor templates.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
