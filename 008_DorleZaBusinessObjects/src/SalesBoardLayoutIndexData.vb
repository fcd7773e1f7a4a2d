Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class SalesBoardLayoutIndexData
    ' /SalesBoardLayouts?Page=1&PageSize=5
    ' reqeusting the 5 items in page 1
    Private _queryableItems As IQueryable(Of SalesBoardLayout)
    ''' <summary>
    ''' Nullable, so a request without a Page value leaves it Nothing rather than 0.
    ''' </summary>
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 when the request has no PageSize value.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Sets the data source to work with for subsequent paginated output
    ''' </summary>
    ''' <param name="queryableItems"></param>
    ''' <remarks></remarks>
    Public Sub SetData(queryableItems As IQueryable(Of SalesBoardLayout))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesBoardLayout)
        Get
            ' A missing Page is passed on as 0 rather than 1, and a new list is built on every
            ' read. If SetData was never called, Nothing is passed as the source.
            Return New PaginatedList(Of SalesBoardLayout)(_queryableItems, Me.Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' The current page number being accessed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' The page size
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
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

End Class
