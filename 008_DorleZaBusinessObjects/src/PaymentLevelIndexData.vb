' Holds a query of payment levels together with paging settings and a hide-deleted flag, and
' builds a paginated list from them each time PaginatedList is read. SetData supplies the query,
' and Page and PageSize are read at that same moment.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentLevelIndexData

    Dim _queryableItems As IQueryable(Of PaymentLevel)
    Dim _page As Nullable(Of Integer)
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean


    ''' <summary>
    ''' Only the query reference is stored here; assigning an IQueryable does not enumerate it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentLevel))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentLevel)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and a new PaginatedList is
            ' constructed on every read.
            Return New PaginatedList(Of PaymentLevel)(_queryableItems, [Page].GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property [Page] As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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
    ''' The flag is only stored; nothing in this class applies it to the query.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
