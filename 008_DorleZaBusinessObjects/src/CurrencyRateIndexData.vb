''' <summary>
''' Carries a currency-rate query together with paging and filter settings for an index view.
''' SetData must supply the query before PaginatedList is read, since each read builds a new list
''' from the stored query and the current Page and PageSize. HideDeleted and CurrencyId are only
''' stored here and are never applied to the query by this class.
''' </summary>
Public Class CurrencyRateIndexData

    Private _queryableItems As System.Linq.IQueryable(Of CurrencyRate)
    Private _page As System.Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _currencyId As Integer

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of CurrencyRate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CurrencyRate)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 10
            ' builds the list with page 0 and size 10.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CurrencyRate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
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

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Holds 0 until it is set, since an Integer field defaults to zero.
    ''' </summary>
    <System.ComponentModel.DisplayName("Currency")>
    Public Property CurrencyId As Integer
        Get
            Return _currencyId
        End Get
        Set(value As Integer)
            _currencyId = value
        End Set
    End Property

End Class
