''' <summary>
''' Carries a credit type query plus paging and filter settings for an index view: SetData stores
''' the query, and each read of PaginatedList builds a new page from it using the current Page and
''' PageSize, so SetData should be called before the list is read.
''' </summary>
Public Class CreditTypeIndexData


    Private _queryableItems As IQueryable(Of CreditType)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CreditType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CreditType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. If SetData was never called, the
            ' query passed is Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CreditType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' These attributes give the flag its display label and a checkbox editor hint.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
