' Holds the query and paging settings for a page that lists object security groups. A caller
' supplies the query through SetData, sets Page and PageSize, then reads PaginatedList to get the
' current page.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ObjectSecurityGroupIndexData
#Region " Query Data "
    Dim _queryableItems As System.Linq.IQueryable(Of ObjectSecurityGroup)
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of ObjectSecurityGroup))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region " Paginated List "
    Public ReadOnly Property PaginatedList() As Core.Helpers.PaginatedList(Of ObjectSecurityGroup)
        Get
            ' A new list is built from the stored query on every read; Page falls back to 0 when
            ' unset, and SetData must have been called first or Nothing is passed in.
            Return New Core.Helpers.PaginatedList(Of ObjectSecurityGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' Bound to a checkbox in the UI; the class only stores it and never applies it to the query.
    ''' </summary>
    Private _HideDeleted As Boolean
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(ByVal value As Boolean)
            _HideDeleted = value
        End Set
    End Property
#End Region
End Class
