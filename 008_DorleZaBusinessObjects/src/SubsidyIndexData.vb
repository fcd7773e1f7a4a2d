''' <summary>
''' Holds the state behind a paged subsidy list: a query handed in through SetData, the page, page
''' size and two filter values, with PaginatedList building a page from that stored query on each
''' read. SetData has to be called before PaginatedList is read, because the query field is Nothing
''' until then.
''' </summary>
Public Class SubsidyIndexData
    ''' <summary>
    ''' The query is kept exactly as given, and HideDeleted and SubsidyTypeId are not applied to it
    ''' anywhere in this class.
    ''' </summary>
    Private _queryableItems As System.Linq.IQueryable(Of Subsidy)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _subsidyTypeId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of Subsidy))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of Subsidy)
        Get
            ' A null Page is passed on as 0 through GetValueOrDefault, and every read constructs a
            ' new list instead of reusing an earlier one.
            Return New Torvovia.Core.Helpers.PaginatedList(Of Subsidy)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <ComponentModel.DisplayName("Type")>
    Public Property SubsidyTypeId() As Integer
        Get
            Return _subsidyTypeId
        End Get
        Set(ByVal value As Integer)
            _subsidyTypeId = value
        End Set
    End Property

End Class
