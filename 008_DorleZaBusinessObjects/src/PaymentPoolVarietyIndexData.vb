' Holds a query of payment pool variety rows, along with paging values and filter choices for an
' index screen, and builds one page of results when asked. SetData must be called before
' PaginatedList is read, because the list is built from the stored query. Each read of
' PaginatedList builds a new list from the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolVarietyIndexData
    ''' <summary>
    ''' Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PaymentPoolVariety)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentPoolId As Integer
    Private _varietyId As Integer

    Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolVariety))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolVariety)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of PaymentPoolVariety)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property
    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName sets the UI label, and UIHint picks the checkbox editor template.
    ''' </summary>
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

    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId() As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <DisplayName("Variety")>
    Public Property VarietyId() As Integer
        Get
            Return _varietyId
        End Get
        Set(value As Integer)
            _varietyId = value
        End Set
    End Property

End Class
