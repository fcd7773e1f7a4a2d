''' <summary>
''' Holds a query over CustomerToSubCustomer rows together with paging and filter values for an
''' index listing. SetData must run before PaginatedList is read, since the list is built from the
''' stored query together with Page and PageSize. HideDeleted and CustomerId are only stored here
''' and are not applied to the query.
''' </summary>
Public Class CustomerToSubCustomerIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of CustomerToSubCustomer)


    Public Sub SetData(queryableItems As IQueryable(Of CustomerToSubCustomer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CustomerToSubCustomer)
        Get
            ' A new list is built on every read, so any later change to Page or PageSize takes
            ' effect on the next read; a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CustomerToSubCustomer)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Dim _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Dim _pageSize As Integer
    ''' <summary>
    ''' Passed to the list as 0 unless set.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Dim _hideDeleted As Boolean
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

    Dim _customerId As Integer
    <System.ComponentModel.DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property


End Class
