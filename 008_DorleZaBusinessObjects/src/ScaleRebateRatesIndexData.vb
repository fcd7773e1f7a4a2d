' Carries the settings for one page of ScaleRebateRates, the page number, page size, a
' hide-deleted flag and a scale rebate id, alongside a query handed in by SetData. SetData must
' run before PaginatedList is read, since that property builds its page from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ScaleRebateRatesIndexData
    Private _queryableItems As IQueryable(Of ScaleRebateRates)
    ''' <summary>
    ''' Nullable, so a request with no page number leaves this as Nothing.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    Private _scaleRebateId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of ScaleRebateRates))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ScaleRebateRates)
        Get
            ' A new list is built on every read, so later changes to the query, Page or PageSize
            ' take effect on the next read; a Nothing Page is passed as 0.
            Return New PaginatedList(Of ScaleRebateRates)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Scale Rebate")>
    Public Property ScaleRebateId() As Integer
        Get
            Return _scaleRebateId
        End Get
        Set(value As Integer)
            _scaleRebateId = value
        End Set
    End Property

End Class
