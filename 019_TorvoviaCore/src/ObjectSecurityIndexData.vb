' Holds the query and paging settings for a page that lists object security items. SetData stores
' the query, Page and PageSize pick the page, and PaginatedList builds that page when read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq.Expressions

Public Class ObjectSecurityIndexData
#Region " Query Data "
    Dim _queryableItems As System.Linq.IQueryable(Of ObjectSecurity)
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of ObjectSecurity))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region " Paginated List "
    Public ReadOnly Property PaginatedList() As Core.Helpers.PaginatedList(Of ObjectSecurity)
        Get
            ' Rebuilt on every read; an unset Page becomes 0, and the query from SetData is used
            ' as given, so it must be set first.
            Return New Core.Helpers.PaginatedList(Of ObjectSecurity)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
#End Region

#Region " Properties "
    Private _Page As System.Nullable(Of Integer)
    Public Property Page() As System.Nullable(Of Integer)
        Get
            Return _Page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _Page = value
        End Set
    End Property

    Private _PageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _PageSize
        End Get
        Set(ByVal value As Integer)
            _PageSize = value
        End Set
    End Property
#End Region
End Class
