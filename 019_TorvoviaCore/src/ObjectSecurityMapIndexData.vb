' Holds the query, paging settings and chosen security group and item for a page that lists object
' security maps. SetData stores the query; PaginatedList pages it using Page and PageSize.
Imports System.ComponentModel

Public Class ObjectSecurityMapIndexData
#Region " Query Data "
    Dim _queryableItems As System.Linq.IQueryable(Of ObjectSecurityMap)
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of ObjectSecurityMap))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region " Paginated List "
    Public ReadOnly Property PaginatedList() As Core.Helpers.PaginatedList(Of ObjectSecurityMap)
        Get
            ' Rebuilt on every read; an unset Page becomes 0, and SetData must have supplied the
            ' query first or Nothing is passed in.
            Return New Core.Helpers.PaginatedList(Of ObjectSecurityMap)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' Integer fields default to 0 when not set; this class only stores the chosen group and item
    ''' and does not filter the query itself.
    ''' </summary>
    Private _ObjectSecurityGroupId As Integer
    <DisplayName("Security Group")>
    Public Property ObjectSecurityGroupId() As Integer
        Get
            Return _ObjectSecurityGroupId
        End Get
        Set(ByVal value As Integer)
            _ObjectSecurityGroupId = value
        End Set
    End Property

    Private _ObjectSecurityId As Integer
    <DisplayName("Security Item")>
    Public Property ObjectSecurityId() As Integer
        Get
            Return _ObjectSecurityId
        End Get
        Set(ByVal value As Integer)
            _ObjectSecurityId = value
        End Set
    End Property
#End Region
End Class
