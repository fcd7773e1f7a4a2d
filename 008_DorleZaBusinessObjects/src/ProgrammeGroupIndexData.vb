' Holds the query, page number, page size and a hide-deleted flag behind a paged list of programme
' groups. A caller calls SetData and sets the paging values, then reads PaginatedList, which
' builds a new page from that shared state on every read.
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Public Class ProgrammeGroupIndexData

    Dim _queryableItems As IQueryable(Of ProgrammeGroup)
    Public Sub SetData(queryableItems As IQueryable(Of ProgrammeGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProgrammeGroup)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and PageSize stays 0 unless set;
            ' before SetData the query passed is Nothing.
            Return New PaginatedList(Of ProgrammeGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Dim _page As Nullable(Of Integer)

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    Dim _PageSize As Integer

    Public Property PageSize As Integer
        Get
            Return _PageSize
        End Get
        Set(value As Integer)
            _PageSize = value
        End Set
    End Property

    Dim _HideDeleted As Boolean

    ''' <summary>
    ''' The flag is only stored here and is not applied to the query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(value As Boolean)
            _HideDeleted = value
        End Set
    End Property

End Class
