' Carries the inputs for a paged list of security groups: a query passed in through SetData, an
' optional page number, a page size and a hide-deleted flag. PaginatedList combines these each
' time it is read, so SetData and the paging values must be set before reading it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects

Public Class SecurityGroupIndexData
    Private _queryableItems As IQueryable(Of SecurityGroup)

    Private _page As Nullable(Of Integer)

    Private _pageSize As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SecurityGroup))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new page object on every read from the current query, page and page size; a Page of
    ''' Nothing is passed as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of SecurityGroup)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of SecurityGroup)(_queryableItems,
                                                                             Page.GetValueOrDefault(),
                                                                             PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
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

    ''' <summary>
    ''' The attributes give UI scaffolding the label "Hide Deleted" and the CheckBox editor
    ''' template.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
End Class
