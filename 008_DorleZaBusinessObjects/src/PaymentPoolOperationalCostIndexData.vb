' Holds the query, paging and filter settings for a list of payment pool operational costs.
' SetData supplies the query, and each read of PaginatedList pages it with the current Page and
' PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentPoolOperationalCostIndexData
    Private _queryableItems As IQueryable(Of PaymentPoolOperationalCost)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentPoolId As Integer
    Private _sundryCostTypeId As Integer

    ''' <summary>
    ''' Stores the query as given, without running it; call this before reading PaginatedList, or
    ''' Nothing is passed on as the query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolOperationalCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolOperationalCost)
        Get
            ' A new list is built on every read, and a Page of Nothing becomes 0, so changes to
            ' Page or PageSize show in the next read.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolOperationalCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName gives the label and UIHint asks for a checkbox editor.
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

    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId As Integer
        Get
            Return _sundryCostTypeId
        End Get
        Set(value As Integer)
            _sundryCostTypeId = value
        End Set
    End Property
End Class
